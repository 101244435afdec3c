Imports System.IO

''' <summary>
''' Starts zalreLix.exe as a user does and works its windows through xdotool, for the paths that
''' end the program.
''' </summary>
Module Program
    Public Function Run(ByVal strFolder As String, ByVal strArgs As String) As Process
        Dim psiStart As New ProcessStartInfo("mono", """" & Path.Combine(strFolder, "zalreLix.exe") & """ " & strArgs)
        psiStart.UseShellExecute = False
        psiStart.WorkingDirectory = strFolder
        Return Process.Start(psiStart)
    End Function

    ''' <summary>
    ''' Gives the keys to the window with this exact title until the program ends, for up to 30
    ''' seconds, since a window that has just opened may not take them yet. Returns whether the
    ''' program ended.
    ''' </summary>
    Public Function EndWith(ByVal prcProgram As Process, ByVal strTitle As String, ByVal strKeys As String) As Boolean
        Try
            For intTry As Integer = 1 To 15
                ' Waiting first keeps the searches from starting and ending processes while the
                ' program lists them as it opens.
                If prcProgram.WaitForExit(2000) Then Return True
                Dim prcSearch = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name ""^" & strTitle & "$""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                ' The newest window is listed last; a form that the tests showed in their own
                ' process may have the same title.
                Dim strWindow = prcSearch.StandardOutput.ReadToEnd().Trim().Split(ControlChars.Lf).Last()
                prcSearch.WaitForExit()
                If strWindow <> "" Then Process.Start("xdotool", "key --window " & strWindow & " " & strKeys).WaitForExit()
            Next
            Return prcProgram.WaitForExit(2000)
        Finally
            If Not prcProgram.HasExited Then prcProgram.Kill()
        End Try
    End Function
End Module

''' <summary>
''' Lets the setup windows find both services running while a test runs: mono-service's lock files
''' name this live process. What the lock files held before comes back afterwards.
''' </summary>
Public MustInherit Class ServicesRunning
    Implements IDisposable

    Protected Shared strLocks() As String = {"/tmp/zalreLixBackupService.exe.lock", "/tmp/zalreLixDueProcessService.exe.lock"}
    Private strFormer(1) As String

    Protected Sub New()
        For intLock As Integer = 0 To 1
            strFormer(intLock) = If(File.Exists(strLocks(intLock)), File.ReadAllText(strLocks(intLock)), Nothing)
            File.WriteAllText(strLocks(intLock), Process.GetCurrentProcess().Id.ToString())
        Next
    End Sub

    ''' <summary>
    ''' Waits for the service whose lock this is to run, stops it as kill -TERM does and returns
    ''' whether it ran and has stopped: mono-service removes its lock file as it stops.
    ''' </summary>
    Protected Function StopStarted(ByVal intLock As Integer) As Boolean
        Dim intService As Integer = 0
        For intTry As Integer = 1 To 40
            Try
                intService = Process.GetProcessById(CInt(File.ReadAllText(strLocks(intLock)))).Id
                Exit For
            Catch ex As Exception
                Threading.Thread.Sleep(500)
            End Try
        Next
        If intService = 0 Then Return False
        Process.Start("kill", "-TERM " & intService).WaitForExit()
        For intTry As Integer = 1 To 40
            If Not File.Exists(strLocks(intLock)) Then Return True
            Threading.Thread.Sleep(500)
        Next
        Return False
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For intLock As Integer = 0 To 1
            If strFormer(intLock) Is Nothing Then File.Delete(strLocks(intLock)) Else File.WriteAllText(strLocks(intLock), strFormer(intLock))
        Next
    End Sub
End Class
