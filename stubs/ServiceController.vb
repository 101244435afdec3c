' Stand-in for the Windows service control manager, which these machines lack. Each service name
' maps to its program in this program's folder. A service runs while the lock file that
' mono-service keeps for it names a live process, and Start runs it under mono-service.
Public Class ServiceController
    Private strProgram As String

    Public Sub New(ByVal strName As String)
        Select Case strName
            Case "Backup"
                strProgram = "zalreLixBackupService.exe"
            Case "Due Process"
                strProgram = "zalreLixDueProcessService.exe"
        End Select
        strProgram = IO.Path.Combine(Application.StartupPath, strProgram)
    End Sub

    Public ReadOnly Property Status() As ServiceProcess.ServiceControllerStatus
        Get
            If Not IO.File.Exists(strProgram) Then Throw New InvalidOperationException(strProgram & " was not found.")
            Try
                Process.GetProcessById(CInt(IO.File.ReadAllText("/tmp/" & IO.Path.GetFileName(strProgram) & ".lock")))
                Return ServiceProcess.ServiceControllerStatus.Running
            Catch exError As Exception
                Return ServiceProcess.ServiceControllerStatus.Stopped
            End Try
        End Get
    End Property

    Public Sub Start()
        ' mono-service sends the service to the background and returns.
        Process.Start("mono-service", "-d:" & Application.StartupPath & " " & strProgram).WaitForExit()
    End Sub

    Public Sub [Continue]()
        ' Status never reports Paused here, so there is nothing to continue.
    End Sub
End Class
