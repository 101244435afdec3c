Imports System.IO
Imports System.Reflection
Imports Xunit
Imports zalreLix.DueProcess.Setup

''' <summary>
''' Each test gets a fresh frmMain, a private temporary folder and no setup.cfg beside the program.
''' Every process a test starts is killed in Dispose if it still runs.
''' </summary>
Public Class DueProcessSetupTests
    Inherits ServicesRunning

    Private strSettings As String = Path.Combine(Application.StartupPath, "setup.cfg")
    ''' <summary>
    ''' A random folder, so the copies made by Run have paths that no other process shares. Dispose
    ''' deletes it with everything in it.
    ''' </summary>
    Private strFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private frm As New frmMain()
    Private prcStarted As New List(Of Process)

    Public Sub New()
        File.Delete(strSettings)
    End Sub

    Public Overrides Sub Dispose()
        Discard(frm)
        prcStarted.Where(Function(p) Not p.HasExited).ToList().ForEach(Sub(p) p.Kill())
        File.Delete(strSettings)
        Directory.Delete(strFolder, True)
        MyBase.Dispose()
    End Sub

    Private Sub Settings(ByVal ParamArray strEntries() As String)
        ' Each entry is "path=class", split at '='. For example, "/x/one=64" gives
        ' <process><filename>/x/one</filename><priorityclass>64</priorityclass></process>.
        File.WriteAllText(strSettings, "<processes>" & String.Concat(strEntries.Select(Function(s) "<process><filename>" & s.Split("="c)(0) & "</filename><priorityclass>" & s.Split("="c)(1) & "</priorityclass></process>")) & "</processes>")
    End Sub

    ''' <summary>
    ''' Starts a copy of sleep with this name, so that its file is its own.
    ''' </summary>
    Private Function Run(ByVal strName As String) As Process
        Dim strProgram = Path.Combine(strFolder, strName)
        ' A copy under a new name gives the process a file path of its own, which the priority
        ' list and settings match on. The argument 120 keeps it alive longer than any test.
        File.Copy("/usr/bin/sleep", strProgram, True)
        Dim prcProgram = Process.Start(strProgram, "120")
        prcStarted.Add(prcProgram)
        Return prcProgram
    End Function

    ''' <summary>
    ''' Stops the refresh, so that the list stands still while a test reads it.
    ''' </summary>
    Private Sub Hold()
        ' The refresh timer is a non-public System.Timers.Timer field reached through reflection.
        ' Disabling it keeps the row order fixed between reads.
        CType(GetType(frmMain).GetField("_tmrTimer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), Timers.Timer).Enabled = False
    End Sub

    Private Function Rows(ByVal lst As ListView) As String()
        ' Reads each of the VirtualListSize rows through Items(i), which asks the virtual list for
        ' that row. The trimmed subitems are joined with "|", so column 0 is the PID and column 5
        ' is the name.
        Return Enumerable.Range(0, lst.VirtualListSize).Select(Function(i) String.Join("|", lst.Items(i).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text.Trim()))).ToArray()
    End Function

    Private Function Pids() As Integer()
        Return Rows(frm.lstProcesses).Select(Function(r) CInt(r.Split("|"c)(0))).ToArray()
    End Function

    Private Sub SelectPid(ByVal intPid As Integer)
        ' Selects the row that currently shows the PID. A PID that is not listed gives index -1.
        frm.lstProcesses.SelectedIndices.Add(Array.IndexOf(Pids(), intPid))
    End Sub

    Private Function SelectedPid() As Integer
        ' Maps the first selected index back to a PID through the current row order. After a sort
        ' this shows whether the selection followed the process.
        Return Pids()(frm.lstProcesses.SelectedIndices(0))
    End Function

    Private Sub ColumnClick(ByVal lst As ListView, ByVal intColumn As Integer)
        ' OnColumnClick is protected, so it is invoked through reflection to raise ColumnClick as
        ' a header click would.
        GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lst, {New ColumnClickEventArgs(intColumn)})
    End Sub

    ''' <summary>
    ''' Types the file's path into the open file dialog and clicks Open.
    ''' </summary>
    Private Sub Choose(ByVal strFile As String)
        ' The name box and the Open button are non-public fields of FileDialog, read from diaFile
        ' while the dialog is showing.
        Dim fncPart = Function(strName As String) GetType(FileDialog).GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm.diaFile)
        CType(fncPart("fileNameComboBox"), ComboBox).Text = strFile
        CType(fncPart("openSaveButton"), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub OpenListsRunningProgramsLoadsOnePriorityUnregisteredAndStartsTheService()
        ' 64 is ProcessPriorityClass.Idle and 0 is what the window shows as Disallowed. The
        ' unregistered copy keeps only the first entry, so lstPriorities gets one row.
        Settings(strFolder & "/one=64", strFolder & "/two=0")
        File.Delete(strLocks(1))
        ' Short-lived programs come and go meanwhile, some of them ending during a refresh.
        prcStarted.Add(Process.Start("/bin/sh", "-c ""while :; do sleep 0.003; done"""))

        ' Open runs inside Answer because the Unregistered message box appears while the window
        ' loads.
        Dim seen = Answer(Sub() Open(frm))
        ' This process starts after the window opens, so it can only appear through a refresh
        ' during the 2.5-second pump.
        Dim prcLater = Run("later")
        Pump(2500)

        Assert.Equal({"Unregistered: This copy of Due Process is unregistered. Please go to the Help menu to learn how to register this application."}, seen)
        Assert.Equal({strFolder & "/one|Idle"}, Rows(frm.lstPriorities))
        Assert.Contains(Process.GetCurrentProcess().Id, Pids())
        Assert.Contains(prcLater.Id, Pids())
        Assert.True(frm.mnuHelpRegister.Available)
        ' The Due Process lock was deleted above, so the service counts as started only if opening
        ' the window started it.
        Assert.True(StopStarted(1))
    End Sub

    <Fact>
    Public Sub ColumnClicksSortAscendingThenDescendingThenNotAtAllAndKeepTheSelection()
        Open(frm)
        Hold()
        Dim intOwn = Process.GetCurrentProcess().Id
        SelectPid(intOwn)
        ' The list opens sorted by PID, descending, so the first click on that column unsorts it.
        ColumnClick(frm.lstProcesses, 0)
        Assert.Equal(intOwn, SelectedPid())

        ' A second click on the PID column sorts ascending and a third sorts descending. Each
        ' check of SelectedPid shows that the selection moved with the process.
        ColumnClick(frm.lstProcesses, 0)
        Assert.Equal(Pids().OrderBy(Function(i) i), Pids())
        Assert.Equal(intOwn, SelectedPid())
        ColumnClick(frm.lstProcesses, 0)
        Assert.Equal(Pids().OrderByDescending(Function(i) i), Pids())
        Assert.Equal(intOwn, SelectedPid())
        ColumnClick(frm.lstProcesses, 5)
        Dim strNames = Rows(frm.lstProcesses).Select(Function(r) r.Split("|"c)(5)).ToArray()
        ' The name column sorts ascending on its first click, ignoring case.
        Assert.Equal(strNames.OrderBy(Function(s) s, StringComparer.CurrentCultureIgnoreCase), strNames)
        Assert.Equal(intOwn, SelectedPid())
    End Sub

    <Fact>
    Public Sub ChangeSetsTheSelectedProgramsClassOrKillsIt()
        Dim prcProgram = Run("change")
        Open(frm)
        Hold()
        SelectPid(prcProgram.Id)

        ' "4 - Idle" sets ProcessPriorityClass.Idle on the running process and "Kill Process" ends
        ' it. Neither change writes setup.cfg.
        ClickMenu(frm.mnuProcessesContext.Items, "Change Priority", "4 - Idle")
        Assert.Equal(ProcessPriorityClass.Idle, Process.GetProcessById(prcProgram.Id).PriorityClass)
        ClickMenu(frm.mnuProcessesContext.Items, "Change Priority", "Kill Process")

        Assert.True(prcProgram.WaitForExit(5000))
        Assert.False(File.Exists(strSettings))
    End Sub

    <Fact>
    Public Sub PermanentChangeAppliesNowAndIsSavedWithDisallowAsZero()
        Dim prcProgram = Run("perma")
        Open(frm)
        Hold()
        SelectPid(prcProgram.Id)

        ' A permanent change is applied now and also saved as 64, the Idle value. Disallow then
        ' kills the process and replaces that entry with class 0, so the file holds one entry, not
        ' two.
        ClickMenu(frm.mnuProcessesContext.Items, "Change Priority Permanently", "4 - Idle")
        Assert.Equal(ProcessPriorityClass.Idle, Process.GetProcessById(prcProgram.Id).PriorityClass)
        Assert.Contains("<filename>" & strFolder & "/perma</filename><priorityclass>64</priorityclass>", File.ReadAllText(strSettings))
        ClickMenu(frm.mnuProcessesContext.Items, "Change Priority Permanently", "Disallow Process From Ever Running")

        Assert.True(prcProgram.WaitForExit(5000))
        Assert.Equal("<processes><process><filename>" & strFolder & "/perma</filename><priorityclass>0</priorityclass></process></processes>", File.ReadAllText(strSettings))
        Assert.Equal({strFolder & "/perma|Disallowed"}, Rows(frm.lstPriorities))
    End Sub

    <Fact>
    Public Sub PrioritiesMenuChangesAndRemovesTheEntrySavingEachChange()
        ' 32 is ProcessPriorityClass.Normal. "13 - High" saves 128, the High value.
        Settings("/usr/bin/sleep=32")
        Open(frm)
        frm.lstPriorities.SelectedIndices.Add(0)

        ClickMenu(frm.mnuPrioritiesContext.Items, "Change Permanent Priority", "13 - High")
        Assert.Contains("<priorityclass>128</priorityclass>", File.ReadAllText(strSettings))
        ClickMenu(frm.mnuPrioritiesContext.Items, "Change Permanent Priority", "Disallow Process From Ever Running")
        Assert.Contains("<priorityclass>0</priorityclass>", File.ReadAllText(strSettings))
        Assert.Equal({"/usr/bin/sleep|Disallowed"}, Rows(frm.lstPriorities))
        frm.lstPriorities.SelectedIndices.Add(0)
        ' Remove saves an empty processes element and leaves the priority list with no rows.
        ClickMenu(frm.mnuPrioritiesContext.Items, "Remove")

        Assert.Equal("<processes></processes>", File.ReadAllText(strSettings))
        Assert.Equal(0, frm.lstPriorities.VirtualListSize)
    End Sub

    <Fact>
    Public Sub AddProcessSavesTheFileAsNormalAndAnUnregisteredCopyHoldsOne()
        Open(frm)

        ' The first file is saved with class 32 (Normal). The second Add is refused because the
        ' unregistered copy already holds one entry. Answer closes that message box after the
        ' single step and records its text.
        Answer(Sub() ClickMenu(frm.mnuMain.Items, "File", "Add Application..."), Sub(f) Choose("/usr/bin/sleep"))
        Dim seen = Answer(Sub() ClickMenu(frm.mnuMain.Items, "File", "Add Application..."), Sub(f) Choose("/usr/bin/env"))

        Assert.Equal("<processes><process><filename>/usr/bin/sleep</filename><priorityclass>32</priorityclass></process></processes>", File.ReadAllText(strSettings))
        Assert.Contains(seen, Function(s) s.StartsWith("Unregistered: This copy of Due Process is unregistered."))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowSavesWhatItHolds()
        Settings("/usr/bin/sleep=64", "/usr/bin/env=0")
        ' Answer closes the Unregistered box shown on opening. Loading kept only the first entry,
        ' so closing writes sleep alone and not the env entry.
        Answer(Sub() Open(frm))

        frm.Close()

        Assert.Equal("<processes><process><filename>/usr/bin/sleep</filename><priorityclass>64</priorityclass></process></processes>", File.ReadAllText(strSettings))
    End Sub

    <Fact>
    Public Sub HelpShowsTheAboutAndRegisterDialogsForDueProcess()
        Open(frm)
        Dim strTitle As String = ""

        ' Both dialogs are modal, so each click waits inside the action while the ticks answer it.
        ' Step one closes the About dialog and step two enters the key. The refusal box that
        ' Register opens is closed by a fresh timer, since no steps remain.
        Dim seen = Answer(Sub()
                              ClickMenu(frm.mnuMain.Items, "Help", "About Due Process...")
                              ClickMenu(frm.mnuMain.Items, "Help", "Register...")
                          End Sub,
                          Sub(f)
                              strTitle = CType(f, dlgAbout).lblTitle.Text
                              f.Close()
                          End Sub,
                          Sub(f)
                              Dim dlg = CType(f, Common.frmRegister)
                              dlg.txtKey.Text = "1234-5678"
                              dlg.btnRegister.PerformClick()
                              dlg.Close()
                          End Sub)

        Assert.Equal("Due Process", strTitle)
        Assert.Equal({"About Due Process: ", "Register Due Process: ", "Register: This key does not register Due Process."}, seen)
        Assert.True(frm.mnuHelpRegister.Available)
    End Sub

    <Fact>
    Public Sub ShrinkingTheWindowKeepsTheProcessPanelInsideIt()
        Open(frm)

        ' Shrinking the window must shrink panTop too; with a 300-pixel window the panel is
        ' expected at 170 pixels.
        frm.Height = 300

        Assert.Equal(170, frm.panTop.Height)
    End Sub
End Class
