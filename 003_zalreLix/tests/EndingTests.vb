Imports System.IO
Imports Xunit

''' <summary>
''' The paths that end the program, each run in a program of its own.
''' </summary>
Public Class EndingTests
    Inherits ServicesRunning
    <Fact>
    Public Sub BackupWithoutItsServiceSaysSoAndEnds()
        ' Only zalreLix.exe is copied, without the service programs beside it. Finding the service
        ' therefore fails, and the program must show "Fatal Error" and end on Return.
        Dim strFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        File.Copy(Path.Combine(Application.StartupPath, "zalreLix.exe"), Path.Combine(strFolder, "zalreLix.exe"))

        Dim prcSetup = Run(strFolder, "backup")

        Assert.True(EndWith(prcSetup, "Fatal Error", "Return"))
        Directory.Delete(strFolder, True)
    End Sub

    <Fact>
    Public Sub BackupSaveWritesTheSettingsAndEnds()
        Dim strSettings = Path.Combine(Application.StartupPath, "backup.xml")
        File.WriteAllText(strSettings, "<backup><ftpserver password=""p"" username=""u"" serveraddress=""127.0.0.1"" computername=""PC1"" /><directories><directory>/tmp</directory></directories></backup>")

        Dim prcSetup = Run(Application.StartupPath, "")

        Assert.True(EndWith(prcSetup, "Backup Setup", "Return"))
        Assert.Equal("<backup><ftpserver computername=""PC1"" serveraddress=""127.0.0.1"" username=""u"" password=""p"" /><directories><directory>/tmp</directory></directories></backup>", File.ReadAllText(strSettings))
        File.Delete(strSettings)
    End Sub

    <Fact>
    Public Sub BackupCancelAndFileExitEndWithoutSaving()
        Dim strSettings = Path.Combine(Application.StartupPath, "backup.xml")
        File.Delete(strSettings)

        ' Escape and Alt+F then X each end the window. Neither writes backup.xml, so the file
        ' never appears.
        Assert.True(EndWith(Run(Application.StartupPath, ""), "Backup Setup", "Escape"))
        Assert.True(EndWith(Run(Application.StartupPath, ""), "Backup Setup", "alt+f x"))
        Assert.False(File.Exists(strSettings))
    End Sub

    <Fact>
    Public Sub DueProcessExitSavesAndEnds()
        Dim strSettings = Path.Combine(Application.StartupPath, "setup.cfg")
        File.Delete(strSettings)

        Dim prcSetup = Run(Application.StartupPath, "dueprocess")

        ' Alt+F4 closes Due Process. Even with no settings at all, an empty processes element is
        ' written.
        Assert.True(EndWith(prcSetup, "Due Process", "alt+F4"))
        Assert.Equal("<processes></processes>", File.ReadAllText(strSettings))
        File.Delete(strSettings)
    End Sub
End Class
