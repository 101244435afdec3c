Imports System.IO
Imports Xunit
Imports zalreLix.Backup

''' <summary>
''' Each test gets a fresh frmMain and starts with no backup.xml beside the program. The
''' ServicesRunning lock files make both services look running until a test deletes one.
''' </summary>
Public Class BackupSetupTests
    Inherits ServicesRunning

    Private strSettings As String = Path.Combine(Application.StartupPath, "backup.xml")
    Private frm As New frmMain()

    Public Sub New()
        File.Delete(strSettings)
    End Sub

    ''' <summary>
    ''' Discard runs first, so the dialogs answered during the test are disposed before the window
    ''' that owned them.
    ''' </summary>
    Public Overrides Sub Dispose()
        Discard(frm)
        File.Delete(strSettings)
        MyBase.Dispose()
    End Sub

    Private Sub Settings(ByVal ParamArray strFolders() As String)
        ' Writes one ftpserver element with four attributes and one directory element for each
        ' folder. For example, Settings("/tmp/a") gives
        ' <directories><directory>/tmp/a</directory></directories>.
        File.WriteAllText(strSettings, "<backup><ftpserver computername=""PC1"" serveraddress=""127.0.0.1"" username=""user"" password=""secret"" /><directories>" & String.Concat(strFolders.Select(Function(s) "<directory>" & s & "</directory>")) & "</directories></backup>")
    End Sub

    <Fact>
    Public Sub OpenReadsTheSettingsOffersRegisterAndStartsTheStoppedService()
        Settings("/tmp/a", "/tmp/b")
        ' With the Backup lock gone the service looks stopped, so StopStarted(0) can only succeed
        ' if Open started it.
        File.Delete(strLocks(0))

        Open(frm)

        Assert.Equal({"PC1", "127.0.0.1", "user", "secret"}, {frm.txtComputerName.Text, frm.txtServerName.Text, frm.txtUsername.Text, frm.txtPassword.Text})
        Assert.Equal({"/tmp/a", "/tmp/b"}, frm.lstDirectories.Items.Cast(Of String)())
        Assert.True(frm.mnuHelpRegister.Available)
        Assert.True(StopStarted(0))
    End Sub

    <Fact>
    Public Sub OpenWithoutSettingsLeavesEverythingEmpty()
        Open(frm)

        Assert.Equal("", frm.txtComputerName.Text & frm.txtServerName.Text & frm.txtUsername.Text & frm.txtPassword.Text)
        Assert.Equal(0, frm.lstDirectories.Items.Count)
    End Sub

    <Fact>
    Public Sub AddDirectoryRefusesAFolderInsideOrAroundOneListed()
        Open(frm)
        frm.tabSetup.SelectedTab = frm.tabDirectories
        Dim seen As New List(Of String)

        ' "/tmp/docs/work/old" lies inside the first folder and "/tmp/docs" contains it, so both
        ' are refused. "/tmp/docs/workshop" only shares a string prefix and is accepted.
        For Each strFolder In {"/tmp/docs/work", "/tmp/docs/work/old", "/tmp/docs", "/tmp/docs/workshop", "/tmp/other"}
            frm.fbdOpen.SelectedPath = strFolder
            ' Each folder dialog is answered with OK, so Add Directory takes fbdOpen.SelectedPath
            ' as set above. Answer closes any warning box that follows and records its text in
            ' seen.
            seen.AddRange(Answer(Sub() ClickMenu(frm.mnuMain.Items, "File", "Add Directory..."), Sub(f) f.DialogResult = DialogResult.OK))
        Next

        Assert.Equal({"/tmp/docs/work", "/tmp/docs/workshop", "/tmp/other"}, frm.lstDirectories.Items.Cast(Of String)())
        Assert.Contains(seen, Function(s) s.Contains("already included under /tmp/docs/work."))
        Assert.Contains(seen, Function(s) s.Contains("includes the already selected directory /tmp/docs/work."))
    End Sub

    <Fact>
    Public Sub RemoveDirectoryRemovesTheSelectedEntryAndNothingWithoutOne()
        Settings("/tmp/a", "/tmp/b")
        Open(frm)
        frm.tabSetup.SelectedTab = frm.tabDirectories

        ' Nothing is selected yet, so this click must leave both entries in place.
        frm.btnRemove.PerformClick()
        Assert.Equal(2, frm.lstDirectories.Items.Count)
        frm.lstDirectories.SelectedIndex = 0
        frm.btnRemove.PerformClick()

        Assert.Equal({"/tmp/b"}, frm.lstDirectories.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub SaveWithEmptyFieldsListsEveryMessageInOneBoxAndWritesNothing()
        Open(frm)
        frm.txtComputerName.Text = "PC1"
        frm.txtUsername.Text = "user"

        ' Only the computer name and user name are filled. The single box must name the three
        ' other missing fields and not the computer name.
        Dim seen = Answer(Sub() frm.btnSave.PerformClick())

        Assert.Equal(1, seen.Count)
        Assert.Contains("address of your FTP backup server", seen(0))
        Assert.Contains("your password", seen(0))
        Assert.Contains("at least one directory", seen(0))
        Assert.DoesNotContain("computer name", seen(0))
        Assert.False(File.Exists(strSettings))
    End Sub

    <Fact>
    Public Sub AboutShowsTheTitleVersionAndPictureAndOKCloses()
        Open(frm)
        Dim strShown As String = ""

        Dim seen = Answer(Sub() ClickMenu(frm.mnuMain.Items, "Help", "About Backup..."),
                          Sub(f)
                              Dim dlg = CType(f, dlgAbout)
                              strShown = dlg.lblTitle.Text & " " & dlg.lblVersion.Text & " " & (dlg.picZalreLix.Image IsNot Nothing).ToString()
                              dlg.btnOK.PerformClick()
                          End Sub)

        Assert.Equal("Backup Version 2.0 True", strShown)
        Assert.Equal(1, seen.Count)
    End Sub

    <Fact>
    Public Sub RegisterAsksForAKeyRefusesOneAndLeavesTheProgramUnregistered()
        Open(frm)

        Dim seen = Answer(Sub() ClickMenu(frm.mnuMain.Items, "Help", "Register..."),
                          Sub(f)
                              Dim dlg = CType(f, Common.frmRegister)
                              ' The first click, with an empty key, gives the "must enter" message
                              ' and the second gives the refusal. Cancel then closes the dialog,
                              ' so the menu item stays available.
                              dlg.btnRegister.PerformClick()
                              dlg.txtKey.Text = "1234-5678"
                              dlg.btnRegister.PerformClick()
                              dlg.btnCancel.PerformClick()
                          End Sub)

        ' The first entry is the register dialog itself: its title carries the product and it has
        ' no message text.
        Assert.Equal({"Register Backup: ", "Register: You must enter a registration key.", "Register: This key does not register Backup."}, seen)
        Assert.True(frm.mnuHelpRegister.Available)
    End Sub
End Class
