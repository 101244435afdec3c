' Runs the main window of a desktop tool that lists running processes with their CPU use, CPU time
' and priority, lets the user change or kill a process, and keeps per-executable priority rules in
' an XML file beside the program. Load builds two in-memory DataTables, reads the rules file,
' starts or resumes a Windows service by name, and then starts a one-second timer whose ticks
' rebuild the process table. Both lists are virtual: each row is fetched on demand through the
' sorted select methods, so sorting only changes the order those methods return. Before any
' re-sort or refresh, the selection is saved as a PID or filename and restored afterwards, because
' list indices shift. Every change to the rules table is written back to the file at once, and
' again on close or exit.
Imports System.ServiceProcess
Imports System.Xml
Imports zalreLix.Common

Namespace DueProcess.Setup
Public Class frmMain
    ''' <summary>
    ''' Holds the column and direction of one list's sort. The Column setter drives a three-state
    ''' cycle per column, and -1 means unsorted, which the GetRows methods read as "no sort
    ''' expression".
    ''' </summary>
    Private Structure SortData
        Private intColumn As Integer
        Private blnAscending As Boolean
        ''' <summary>
        ''' Setting the same column again moves ascending to descending, then to unsorted (-1, reset
        ''' to ascending); a different column starts ascending. Example: setting 3 gives 3
        ''' ascending, setting 3 again gives 3 descending, and a third time gives -1. A field left
        ''' at its default starts as column 0 descending, so the first click on column 0 clears the
        ''' sort.
        ''' </summary>
        Public Property Column() As Integer
            Get
                Return Me.intColumn
            End Get
            Set(ByVal Value As Integer)
                If Me.intColumn = Value Then
                    If Me.blnAscending Then
                        Me.blnAscending = False
                    Else
                        Me.intColumn = -1
                        Me.blnAscending = True
                    End If
                Else
                    Me.intColumn = Value
                    Me.blnAscending = True
                End If
            End Set
        End Property
        Public ReadOnly Property Ascending() As Boolean
            Get
                Return Me.blnAscending
            End Get
        End Property
        ''' <summary>
        ''' Routes through the Column setter, so the result depends on the starting field values: on
        ''' a fresh structure a column of 0 ends as -1, and any other column ends as that column
        ''' ascending.
        ''' </summary>
        Public Sub New(ByVal intColumnIn As Integer)
            Me.Column = intColumnIn
        End Sub
    End Structure

    ''' <summary>
    ''' Members up to Filename follow the order of the subitems built in
    ''' lstProcesses_RetrieveVirtualItem, so ColumnClick indices map straight onto them; reordering
    ''' either side breaks sorting.
    ''' </summary>
    Private Enum ProcessesSubItemEnum
        PID
        CPU
        CPUTime
        Priority
        PriorityClass
        Process
        Filename
        Updated
    End Enum

    ''' <summary>
    ''' Indices of the two priority-list columns, matching the subitem order built in
    ''' lstPriorities_RetrieveVirtualItem.
    ''' </summary>
    Private Enum PrioritiesSubItemEnum
        Filename
        PriorityClass
    End Enum

    ''' <summary>
    ''' dtProcesses mirrors the running processes and is rebuilt on each tick; dtPriorities holds
    ''' the filename-to-priority rules kept in the config file.
    ''' </summary>
    Private dtProcesses As New DataTable, dtPriorities As New DataTable
    ''' <summary>
    ''' Declared WithEvents so that tmrTimer_Elapsed handles its ticks.
    ''' </summary>
    Private WithEvents tmrTimer As System.Timers.Timer
    ''' <summary>
    ''' Time of the previous refresh, used as the base for CPU percentages; it starts at DateTime's
    ''' default value.
    ''' </summary>
    Private dtLast As DateTime
    ''' <summary>
    ''' PID of the selected process, saved before a re-sort or refresh; -1 when nothing is selected.
    ''' </summary>
    Private intPID As Integer
    ''' <summary>
    ''' Lowercase filename of the selected priority rule; empty when nothing is selected.
    ''' </summary>
    Private strPriorityFilename As String
    ''' <summary>
    ''' Set by CheckRegistration; while it is False, the rules table is limited to one entry.
    ''' </summary>
    Private blnRegistered As Boolean
    ''' <summary>
    ''' The rules file sits in the program's startup folder, unlike the help files, which are opened
    ''' by bare name.
    ''' </summary>
    Private strConfigFilename As String = IO.Path.Combine(Application.StartupPath, "setup.cfg")
    ''' <summary>
    ''' Never assigned with New, so both start from the default field values described on
    ''' SortData.Column.
    ''' </summary>
    Private sdProcessesSort, sdPrioritiesSort As SortData

    ''' <summary>
    ''' Order matters here. The table schemas must exist before RefreshData fills them, rules are
    ''' loaded before the list size is set, and the timer is enabled only after the service check.
    ''' Any exception while reaching the service ends the program.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dtcCol As DataColumn
        Dim xmlDoc As XmlDocument
        Dim xmlNode As XmlNode
        Dim dtrRow As DataRow
        Dim sctService As ServiceController

        ' Allow calling thread to update UI elements
        Control.CheckForIllegalCrossThreadCalls = False

        ' Check for registration
        Me.CheckRegistration()

        ' First, set up the processes data table
        dtcCol = New DataColumn("PID", GetType(Integer))
        Me.dtProcesses.Columns.Add(dtcCol)
        dtcCol = New DataColumn("CPU", GetType(Double))
        Me.dtProcesses.Columns.Add(dtcCol)
        dtcCol = New DataColumn("CPU Time", GetType(TimeSpan))
        Me.dtProcesses.Columns.Add(dtcCol)
        dtcCol = New DataColumn("Priority", GetType(Integer))
        Me.dtProcesses.Columns.Add(dtcCol)
        ' Storing the enum type lets sorting and display work on the same value; 0 is not one of
        ' the enum's named members and is shown as Disallowed.
        dtcCol = New DataColumn("Priority Class", GetType(ProcessPriorityClass))
        Me.dtProcesses.Columns.Add(dtcCol)
        dtcCol = New DataColumn("Process", GetType(String))
        Me.dtProcesses.Columns.Add(dtcCol)
        dtcCol = New DataColumn("Filename", GetType(String))
        Me.dtProcesses.Columns.Add(dtcCol)
        ' Updated is a mark that RefreshData uses to find rows whose process has exited; it is
        ' never shown.
        dtcCol = New DataColumn("Updated", GetType(Boolean))
        Me.dtProcesses.Columns.Add(dtcCol)

        ' Next, set up the priorities data table
        dtcCol = New DataColumn("Filename", GetType(String))
        Me.dtPriorities.Columns.Add(dtcCol)
        dtcCol = New DataColumn("Priority Class", GetType(ProcessPriorityClass))
        Me.dtPriorities.Columns.Add(dtcCol)
        dtcCol = Nothing

        ' Fetch data now
        Me.tmrTimer = New System.Timers.Timer(1000)
        ' Ticks run on the window's own thread, so a refresh never changes the tables while the
        ' lists draw or sort them.
        Me.tmrTimer.SynchronizingObject = Me
        ' Held off during the first refresh and until the service has been checked.
        Me.tmrTimer.Enabled = False
        ' A synchronous first fill, so the list has rows and column widths before the window
        ' appears. On this call every row is new, so no CPU percentage is computed against the
        ' default dtLast.
        Me.RefreshData()
        Me.lstProcesses.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

        ' Load config file
        If IO.File.Exists(Me.strConfigFilename) Then
            xmlDoc = New XmlDocument()
            xmlDoc.Load(Me.strConfigFilename)
            ' ChildNodes(0) is taken as the root element. This holds for files written by
            ' UpdateXML, because it emits no XML declaration or other leading node.
            With xmlDoc.ChildNodes(0)
                For Each xmlNode In .ChildNodes
                    ' When unregistered, reading stops once one rule is loaded, so only the first
                    ' entry in the file takes effect.
                    If Not Me.blnRegistered And Me.dtPriorities.Rows.Count > 0 Then
                        MsgBox("This copy of Due Process is unregistered. Please go to the Help menu to learn how to register this application.", MsgBoxStyle.Critical, "Unregistered")
                        Exit For
                    End If
                    With xmlNode
                        dtrRow = Me.dtPriorities.NewRow()
                        dtrRow.BeginEdit()
                        ' Filenames are lowercased wherever they enter the table, so they match
                        ' the process paths that RefreshData also lowercases.
                        dtrRow("Filename") = .Item("filename").InnerText.ToLower()
                        ' Each process element needs filename and priorityclass children;
                        ' priorityclass holds the integer value that UpdateXML writes.
                        dtrRow("Priority Class") = CType(CInt(.Item("priorityclass").InnerText), ProcessPriorityClass)
                        dtrRow.EndEdit()
                        Me.dtPriorities.Rows.Add(dtrRow)
                        dtrRow = Nothing
                    End With
                Next xmlNode
                Me.dtPriorities.AcceptChanges()
                xmlDoc = Nothing
            End With
        End If

        ' Resize columns for priorities as well
        Me.lstPriorities.VirtualListSize = Me.dtPriorities.Rows.Count
        ' VirtualListSize must match the row count before the list redraws, since the list asks
        ' for items by index through PrioritiesGetRow.
        Me.lstPriorities.Refresh()
        Me.lstPriorities.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

        ' Start the process
        Try
            ' A Stopped service is started and a Paused one is continued; any other status is left
            ' as it is.
            sctService = New ServiceController("Due Process")
            Select Case sctService.Status
                Case ServiceControllerStatus.Stopped
                    sctService.Start()
                Case ServiceControllerStatus.Paused
                    sctService.Continue()
            End Select
        Catch Exp As System.Exception
            ' End stops the program at once without running the form's closing handler, so the
            ' rules file is not rewritten on this path.
            MsgBox("The Due Process service on this computer could not be found.  Please reinstall Due Process.", MsgBoxStyle.Critical, "Fatal Error")
            End
        End Try

        ' Begin!
        Me.tmrTimer.Enabled = True
    End Sub

#Region " Form Resizing "

    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Resize the top (processes) panel so that it does not interfere with the minimum size of the window
        If Me.Height < Me.spl.Top + 130 And Not Me.WindowState = FormWindowState.Minimized Then
            ' Example: with spl.Top at 300 and a form height of 400, 400 is under 430, so panTop
            ' becomes 270 and 130 pixels stay below it. Minimized windows are skipped because
            ' their height is not the working size.
            Me.panTop.Height = Me.Height - 130
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Runs on the window's thread through SynchronizingObject. Disabling the timer first keeps
    ''' ticks from piling up during a slow refresh, and re-enabling restarts the one-second
    ''' interval, so each tick comes one second after the previous refresh ends. The selected PID is
    ''' saved before and restored after, because rows may move or vanish.
    ''' </summary>
    Private Sub tmrTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrTimer.Elapsed
        ' Handle timer
        Me.tmrTimer.Enabled = False

        ' Refresh data, stop listbox redrawing
        Me.GetPID()
        Me.RefreshData()
        Me.RestorePID()
        Me.lstProcesses.Invalidate()

        ' Ah ha ha!
        Me.tmrTimer.Enabled = True
    End Sub

#Region " Form handling "

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Me.UpdateXML()
    End Sub

#End Region

#Region " lstProcesses Handling "

    ''' <summary>
    ''' Called by the virtual list for each row it draws. Every call re-sorts through
    ''' ProcessesGetRow, so the row at an index follows the current sort. The PID cell gets a
    ''' trailing space.
    ''' </summary>
    Private Sub lstProcesses_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles lstProcesses.RetrieveVirtualItem
        Dim dtrRow As DataRow = Me.ProcessesGetRow(e.ItemIndex)
        Dim strCPU As String
        Dim strCPUTime As System.Text.StringBuilder
        Dim tsRunTime As TimeSpan
        Dim dblCPU As Double
        Dim sbdLine As System.Text.StringBuilder
        Dim strPriorityClass As String

        If IsNothing(dtrRow) Then Exit Sub

        ' Prepare data
        sbdLine = New System.Text.StringBuilder()
        sbdLine.Append(CType(dtrRow("PID"), String)).Append(" ")

        ' A blank CPU cell means either a first sighting or a usage that rounded to zero, since
        ' RefreshData stores DBNull for both.
        If TypeOf dtrRow("CPU") Is DBNull Then
            strCPU = ""
        Else
            dblCPU = CType(dtrRow("CPU"), Double)
            strCPU = dblCPU.ToString("0.00")
        End If

        tsRunTime = CType(dtrRow("CPU Time"), TimeSpan)
        strCPUTime = New System.Text.StringBuilder()
        ' The ### format prints nothing for zero days, so a space stands in. Example: 1 day
        ' 2:03:04.005 shows as 1.02:03:04.005, while 90.25 seconds shows a leading space, then
        ' 00:01:30.250.
        strCPUTime.Append(tsRunTime.Days.ToString("###")).Append(CType(IIf(tsRunTime.Days > 0, ".", " "), String))
        strCPUTime.Append(tsRunTime.Hours.ToString("00")).Append(":")
        strCPUTime.Append(tsRunTime.Minutes.ToString("00")).Append(":")
        strCPUTime.Append(tsRunTime.Seconds.ToString("00")).Append(".")
        strCPUTime.Append(tsRunTime.Milliseconds.ToString("000"))

        ' 0 is the value this form uses for a disallowed rule; it has no named
        ' ProcessPriorityClass member.
        Select Case CType(dtrRow("Priority Class"), Integer)
            Case 0
                strPriorityClass = "Disallowed"
            Case Else
                strPriorityClass = CType(dtrRow("Priority Class"), ProcessPriorityClass).ToString
        End Select

        With e
            .Item = New ListViewItem(New String() {sbdLine.ToString, strCPU, strCPUTime.ToString, CType(dtrRow("Priority"), String), strPriorityClass, CType(dtrRow("Process"), String), CType(dtrRow("Filename"), String).ToLower})
        End With

        sbdLine = Nothing
        strCPUTime = Nothing
        dtrRow = Nothing
    End Sub

    ''' <summary>
    ''' Saves the selected PID, advances this list's sort state, redraws so rows are fetched in the
    ''' new order, then reselects the same process at its new index.
    ''' </summary>
    Private Sub lstProcesses_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstProcesses.ColumnClick
        Me.GetPID()
        Me.sdProcessesSort.Column = e.Column
        Me.lstProcesses.Refresh()
        Me.RestorePID()
    End Sub

    ''' <summary>
    ''' Otherwise the timer's refresh would redraw the list while the user drags a column edge.
    ''' </summary>
    Private Sub lstProcesses_ColumnWidthChanging(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangingEventArgs) Handles lstProcesses.ColumnWidthChanging
        ' Stop the timer so it does not recalculate the column
        Me.tmrTimer.Enabled = False
    End Sub

    ''' <summary>
    ''' The width-changed event can fire before Load creates the timer, hence the Nothing check.
    ''' </summary>
    Private Sub lstProcesses_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lstProcesses.ColumnWidthChanged
        ' Keep timer going
        If IsNothing(Me.tmrTimer) Then Exit Sub
        Me.tmrTimer.Enabled = True
    End Sub

#End Region

#Region " lstPriorities Handling "

    ''' <summary>
    ''' Uses the same on-demand pattern as the process list, reading rules through PrioritiesGetRow
    ''' in the current sort order.
    ''' </summary>
    Private Sub lstPriorities_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles lstPriorities.RetrieveVirtualItem
        Dim dtrRow As DataRow = Me.PrioritiesGetRow(e.ItemIndex)
        Dim strPriorityClass As String

        If IsNothing(dtrRow) Then Exit Sub

        ' Prepare data
        With dtrRow
            Select Case CType(.Item("Priority Class"), Integer)
                Case 0
                    strPriorityClass = "Disallowed"
                Case Else
                    strPriorityClass = CType(.Item("Priority Class"), ProcessPriorityClass).ToString
            End Select
            e.Item = New ListViewItem(New String() {CType(.Item("Filename"), String).ToLower, strPriorityClass})
        End With

        dtrRow = Nothing
    End Sub

    ''' <summary>
    ''' Saves the selected rule's filename, cycles the sort, redraws, and reselects that filename.
    ''' </summary>
    Private Sub lstPriorities_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstPriorities.ColumnClick
        Me.GetFilename()
        Me.sdPrioritiesSort.Column = e.Column
        Me.lstPriorities.Refresh()
        Me.RestoreFilename()
    End Sub

#End Region

#Region " mnuFile "

    ''' <summary>
    ''' The chosen file gets a Normal rule, which replaces any existing rule for that file.
    ''' </summary>
    Private Sub mnuFileAddProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileAddProcess.Click
        If Me.diaFile.ShowDialog = DialogResult.Cancel Then Exit Sub
        Me.AddPermanentPriority(Me.diaFile.FileName, ProcessPriorityClass.Normal)
    End Sub

    ''' <summary>
    ''' End skips the form's closing handler, so the rules are saved explicitly first.
    ''' </summary>
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.UpdateXML()
        End
    End Sub

#End Region

#Region " mnuHelp "

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim frmAbout As New dlgAbout()

        frmAbout.ShowDialog()
        frmAbout = Nothing
    End Sub

    Private Sub mnuHelpLicenseAgreement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpLicenseAgreement.Click
        ' Opened through the shell by bare name, so the file is looked up relative to the current
        ' working directory.
        Process.Start("license.txt")
    End Sub

    Private Sub mnuHelpReadMe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpReadMe.Click
        Process.Start("readme.txt")
    End Sub

    ''' <summary>
    ''' Rechecking after the dialog updates blnRegistered and hides the menu item once registration
    ''' succeeds.
    ''' </summary>
    Private Sub mnuHelpRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpRegister.Click
        Dim frmReg As zalreLix.Common.frmRegister

        frmReg = New zalreLix.Common.frmRegister("Due Process")
        frmReg.ShowDialog()
        frmReg = Nothing

        ' Recheck registration
        Me.CheckRegistration()
    End Sub

#End Region

#Region " mnuProcessesContext "

    ''' <summary>
    ''' These six handlers change only the running process; the Kill handler passes 0, which
    ''' ChangeProcess treats as a request to terminate.
    ''' </summary>
    Private Sub mnuChangeAboveNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeAboveNormal.Click
        Me.ChangeProcess(ProcessPriorityClass.AboveNormal)
    End Sub

    Private Sub mnuChangeBelowNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeBelowNormal.Click
        Me.ChangeProcess(ProcessPriorityClass.BelowNormal)
    End Sub

    Private Sub mnuChangeHigh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeHigh.Click
        Me.ChangeProcess(ProcessPriorityClass.High)
    End Sub

    Private Sub mnuChangeIdle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeIdle.Click
        Me.ChangeProcess(ProcessPriorityClass.Idle)
    End Sub

    Private Sub mnuChangeNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeNormal.Click
        Me.ChangeProcess(ProcessPriorityClass.Normal)
    End Sub

    Private Sub mnuChangeRealTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeRealTime.Click
        Me.ChangeProcess(ProcessPriorityClass.RealTime)
    End Sub

    Private Sub mnuChangeKill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeKill.Click
        Me.ChangeProcess(CType(0, ProcessPriorityClass))
    End Sub

    ''' <summary>
    ''' These handlers change the running process and also record a rule for its executable.
    ''' Disallow passes 0, so the process is killed and the rule is stored as Disallowed.
    ''' </summary>
    Private Sub mnuPermaAboveNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPermaAboveNormal.Click
        Me.UpdatePermanentPriority(ProcessPriorityClass.AboveNormal)
    End Sub

    Private Sub mnuPermaBelowNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPermaBelowNormal.Click
        Me.UpdatePermanentPriority(ProcessPriorityClass.BelowNormal)
    End Sub

    Private Sub mnuPermaHigh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPermaHigh.Click
        Me.UpdatePermanentPriority(ProcessPriorityClass.High)
    End Sub

    Private Sub mnuPermaIdle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPermaIdle.Click
        Me.UpdatePermanentPriority(ProcessPriorityClass.Idle)
    End Sub

    Private Sub mnuPermaNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPermaNormal.Click
        Me.UpdatePermanentPriority(ProcessPriorityClass.Normal)
    End Sub

    Private Sub mnuPermaRealTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPermaRealTime.Click
        Me.UpdatePermanentPriority(ProcessPriorityClass.RealTime)
    End Sub

    Private Sub mnuPermaDisallow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPermaDisallow.Click
        Me.UpdatePermanentPriority(CType(0, ProcessPriorityClass))
    End Sub

#End Region

#Region " mnuPrioritiesContext "

    ''' <summary>
    ''' Removes every rule whose filename matches the selected one, ignoring case, then saves the
    ''' file.
    ''' </summary>
    Private Sub mnuRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemove.Click
        Me.GetFilename()
        If Me.strPriorityFilename = "" Then Exit Sub

        ' Remove rows from table
        Dim colRemove As New Collection
        Dim dtrRowToRemove As DataRow

        ' Rows are gathered first and removed in a second loop, because removing from Rows inside
        ' For Each would break the enumeration.
        For Each dtrRowToRemove In Me.dtPriorities.Rows
            If CType(dtrRowToRemove("Filename"), String).ToLower() = Me.strPriorityFilename.ToLower() Then
                colRemove.Add(dtrRowToRemove)
            End If
        Next dtrRowToRemove

        For Each dtrRowToRemove In colRemove
            Me.dtPriorities.Rows.Remove(dtrRowToRemove)
        Next dtrRowToRemove

        colRemove = Nothing

        ' AcceptChanges finalizes the removals before the list size is reset to the new count.
        Me.dtPriorities.AcceptChanges()
        Me.lstPriorities.VirtualListSize = Me.dtPriorities.Rows.Count

        ' Refresh display
        Me.lstPriorities.Refresh()
        Me.UpdateXML()
    End Sub

    ''' <summary>
    ''' These act on the selected rule and replace it with one for the same filename at the new
    ''' class; Disallow stores 0.
    ''' </summary>
    Private Sub mnuPriorityAboveNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPriorityAboveNormal.Click
        Me.ChangePermanentPriority(ProcessPriorityClass.AboveNormal)
    End Sub

    Private Sub mnuPriorityBelowNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPriorityBelowNormal.Click
        Me.ChangePermanentPriority(ProcessPriorityClass.BelowNormal)
    End Sub

    Private Sub mnuPriorityHigh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPriorityHigh.Click
        Me.ChangePermanentPriority(ProcessPriorityClass.High)
    End Sub

    Private Sub mnuPriorityIdle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPriorityIdle.Click
        Me.ChangePermanentPriority(ProcessPriorityClass.Idle)
    End Sub

    Private Sub mnuPriorityNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPriorityNormal.Click
        Me.ChangePermanentPriority(ProcessPriorityClass.Normal)
    End Sub

    Private Sub mnuPriorityRealTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPriorityRealTime.Click
        Me.ChangePermanentPriority(ProcessPriorityClass.RealTime)
    End Sub

    Private Sub mnuPriorityDisallow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPriorityDisallow.Click
        Me.ChangePermanentPriority(CType(0, ProcessPriorityClass))
    End Sub

#End Region

#Region " Registration "

    ''' <summary>
    ''' The result controls blnRegistered and whether the Register menu item is shown.
    ''' </summary>
    Private Sub CheckRegistration()
        Dim objRegistration As Registration

        objRegistration = New Registration("Due Process")
        If objRegistration.CheckRegistration Then
            Me.blnRegistered = True
            Me.mnuHelpRegister.Visible = False
        Else
            Me.blnRegistered = False
            Me.mnuHelpRegister.Visible = True
        End If
        objRegistration = Nothing
    End Sub

#End Region

#Region " Private routines "

    ''' <summary>
    ''' A mark-and-sweep refresh. Every row is first marked not updated. Each live process then
    ''' either adds a new row or updates and marks its existing one, and unmarked rows, whose
    ''' processes have gone, are removed. CPU percentage is the change in total processor time since
    ''' the last refresh divided by the wall time elapsed. Finally the virtual list size is set to
    ''' the new row count.
    ''' </summary>
    Private Sub RefreshData()
        Dim dblCPU As Double
        Dim colRemove As Collection
        Dim dtrRows() As DataRow
        Dim dtrRow As DataRow
        Dim dtNow As DateTime
        Dim tspDiff As TimeSpan
        Dim prcProcesses() As Process
        Dim prcProcess As Process
        Dim sbdQuery As System.Text.StringBuilder

        ' Initialize variables
        dtNow = Now()
        ' tspDiff is the wall time since the previous refresh, about one second once the timer
        ' runs.
        tspDiff = dtNow.Subtract(Me.dtLast)
        Me.dtLast = dtNow

        ' Reset updated status
        For Each dtrRow In Me.dtProcesses.Rows
            dtrRow("Updated") = False
        Next dtrRow

        ' Fetch all processes
        prcProcesses = Process.GetProcesses

        ' Go through them, determining if the process exists.  If not, add it to the datatable.  If so, update it.
        For Each prcProcess In prcProcesses
            ' Processes with an ID of 8 or lower are skipped and never appear in the table.
            If prcProcess.Id > 8 Then
                ' A process that ends during the refresh, or that this user may not query, throws
                ' here and is left out until a later refresh reads it.
                Try
                    sbdQuery = New System.Text.StringBuilder()
                    sbdQuery.Append("PID = ").Append(prcProcess.Id.ToString)
                    ' Looks up the existing row by PID. PIDs are unique among live processes, so
                    ' at most one row matches and index 0 is used.
                    dtrRows = Me.dtProcesses.Select(sbdQuery.ToString)
                    sbdQuery = Nothing

                    If dtrRows.Length = 0 Then
                        ' Add row to table
                        dtrRow = Me.dtProcesses.NewRow
                        dtrRow.BeginEdit()
                        dtrRow("PID") = prcProcess.Id
                        ' A new row has no earlier CPU time to compare with, so its usage stays
                        ' blank until the next refresh.
                        dtrRow("CPU") = DBNull.Value
                        dtrRow("CPU Time") = prcProcess.TotalProcessorTime
                        dtrRow("Priority") = prcProcess.BasePriority
                        dtrRow("Priority Class") = prcProcess.PriorityClass
                        dtrRow("Process") = prcProcess.ProcessName
                        dtrRow("Updated") = True
                        Try
                            ' Reading MainModule can throw for processes this user cannot open;
                            ' such rows get n/a and are retried on each later refresh. The \??\
                            ' prefix is removed and the path lowercased so it compares with rule
                            ' filenames.
                            dtrRow("Filename") = prcProcess.MainModule.FileName.Replace("\??\", "").ToLower
                        Catch ex As System.Exception
                            dtrRow("Filename") = "n/a"
                        End Try
                        dtrRow.EndEdit()
                        Me.dtProcesses.Rows.Add(dtrRow)
                        dtrRow = Nothing
                    Else
                        ' Update row in table
                        dtrRows(0).BeginEdit()
                        ' Example: CPU time rising from 2.00 s to 2.25 s over a 1.0 s interval
                        ' gives 100 * 0.25 / 1.0 = 25.00. The value is not divided by the
                        ' processor count, so a process busy on several cores can exceed 100.
                        dblCPU = 100 * (prcProcess.TotalProcessorTime.Subtract(CType(dtrRows(0)("CPU Time"), TimeSpan))).TotalSeconds / tspDiff.TotalSeconds
                        dblCPU = Math.Round(dblCPU, 2)
                        ' A usage that rounds to 0.00 is stored as DBNull, so idle processes show
                        ' a blank cell.
                        If dblCPU = 0 Then
                            dtrRows(0)("CPU") = DBNull.Value
                        Else
                            dtrRows(0)("CPU") = dblCPU
                        End If
                        dtrRows(0)("CPU Time") = prcProcess.TotalProcessorTime
                        dtrRows(0)("Priority") = prcProcess.BasePriority
                        dtrRows(0)("Priority Class") = prcProcess.PriorityClass
                        dtrRows(0)("Updated") = True
                        If CType(dtrRows(0)("Filename"), String) = "n/a" Then
                            Try
                                dtrRows(0)("Filename") = prcProcess.MainModule.FileName.Replace("\??\", "").ToLower
                            Catch ex As System.Exception
                            End Try
                        End If
                        dtrRows(0).EndEdit()
                    End If
                    dtrRows = Nothing
                Catch ex As System.Exception
                End Try
            End If
            ' Each Process object is disposed whether or not it was read.
            prcProcess.Dispose()
        Next prcProcess

        prcProcesses = Nothing

        ' Commits the adds and edits before the sweep removes rows.
        Me.dtProcesses.AcceptChanges()

        ' Remove all unupdated items
        colRemove = New Collection
        For Each dtrRow In Me.dtProcesses.Rows
            If Not CType(dtrRow("Updated"), Boolean) Then
                colRemove.Add(dtrRow)
            End If
        Next dtrRow

        ' The sweep runs over a separate collection for the same enumeration reason as in
        ' mnuRemove_Click.
        For Each dtrRow In colRemove
            Me.dtProcesses.Rows.Remove(dtrRow)
        Next dtrRow
        colRemove = Nothing

        Me.dtProcesses.AcceptChanges()
        ' The virtual list must get the new count, or it will ask for indices that no longer
        ' exist.
        Me.lstProcesses.VirtualListSize = Me.dtProcesses.Rows.Count
    End Sub

    ''' <summary>
    ''' Returns every process row in the current sort order; with column -1 the order is whatever
    ''' Select gives. PID &gt; 0 is a filter that every stored row passes, needed to call the
    ''' overload that takes a sort expression.
    ''' </summary>
    Private Function ProcessesGetRows() As DataRow()
        Dim dtrRows() As DataRow
        Dim sbdQuery As System.Text.StringBuilder

        If Me.sdProcessesSort.Column = -1 Then
            Return Me.dtProcesses.Select("PID > 0")
        Else
            sbdQuery = New System.Text.StringBuilder()
            Select Case Me.sdProcessesSort.Column
                Case ProcessesSubItemEnum.CPU
                    sbdQuery.Append("CPU ")
                Case ProcessesSubItemEnum.CPUTime
                    ' Column names that contain spaces are bracketed for the DataTable expression
                    ' syntax.
                    sbdQuery.Append("[CPU Time] ")
                Case ProcessesSubItemEnum.Filename
                    sbdQuery.Append("Filename ")
                Case ProcessesSubItemEnum.PID
                    sbdQuery.Append("PID ")
                Case ProcessesSubItemEnum.Priority
                    sbdQuery.Append("Priority ")
                Case ProcessesSubItemEnum.PriorityClass
                    sbdQuery.Append("[Priority Class] ")
                Case ProcessesSubItemEnum.Process
                    sbdQuery.Append("Process ")
            End Select
            If Me.sdProcessesSort.Ascending Then
                sbdQuery.Append("ASC")
            Else
                sbdQuery.Append("DESC")
            End If

            dtrRows = Me.dtProcesses.Select("PID > 0", sbdQuery.ToString)

            sbdQuery = Nothing

            Return dtrRows
        End If
    End Function

    ''' <summary>
    ''' Re-runs the full select and sort for each index requested, so the index always refers to the
    ''' current sort order; an index past the end throws.
    ''' </summary>
    Private Function ProcessesGetRow(ByVal intRow As Integer) As DataRow
        Return Me.ProcessesGetRows()(intRow)
    End Function

    ''' <summary>
    ''' Works like ProcessesGetRows for the rules table; the filter keeps rows with a non-empty
    ''' filename.
    ''' </summary>
    Private Function PrioritiesGetRows() As DataRow()
        Dim dtrRows() As DataRow
        Dim sbdQuery As System.Text.StringBuilder

        If Me.sdPrioritiesSort.Column = -1 Then
            Return Me.dtPriorities.Select("Filename <> ''")
        Else
            sbdQuery = New System.Text.StringBuilder()
            Select Case Me.sdPrioritiesSort.Column
                Case PrioritiesSubItemEnum.Filename
                    sbdQuery.Append("Filename ")
                Case PrioritiesSubItemEnum.PriorityClass
                    sbdQuery.Append("[Priority Class] ")
            End Select
            If Me.sdPrioritiesSort.Ascending Then
                sbdQuery.Append("ASC")
            Else
                sbdQuery.Append("DESC")
            End If

            dtrRows = Me.dtPriorities.Select("Filename <> ''", sbdQuery.ToString)

            sbdQuery = Nothing

            Return dtrRows
        End If
    End Function

    Private Function PrioritiesGetRow(ByVal intRow As Integer) As DataRow
        Return Me.PrioritiesGetRows()(intRow)
    End Function

    ''' <summary>
    ''' SelectedIndices(0) throws when nothing is selected, and that exception is what sets intPID
    ''' to -1.
    ''' </summary>
    Private Sub GetPID()
        Try
            Me.intPID = CType(Me.ProcessesGetRow(Me.lstProcesses.SelectedIndices(0))("PID"), Integer)
        Catch ex As System.Exception
            Me.intPID = -1
        End Try
    End Sub

    ''' <summary>
    ''' Finds the saved PID's position in the current sorted order and selects that index. If the
    ''' process has gone, the selection is left as it was.
    ''' </summary>
    Private Sub RestorePID()
        Dim intRow As Integer
        Dim dtrRow As DataRow

        If Me.intPID > -1 Then
            intRow = 0
            For Each dtrRow In Me.ProcessesGetRows()
                Try
                    If Me.intPID = CType(dtrRow("PID"), Integer) Then
                        ' Match!
                        Me.lstProcesses.SelectedIndices.Clear()
                        Me.lstProcesses.SelectedIndices.Add(intRow)

                        Exit Sub
                    End If
                Catch ex As System.Exception
                End Try
                intRow += 1
            Next dtrRow
        End If
    End Sub

    ''' <summary>
    ''' As in GetPID, having no selection throws and leaves the filename empty.
    ''' </summary>
    Private Sub GetFilename()
        Try
            Me.strPriorityFilename = CType(Me.PrioritiesGetRow(Me.lstPriorities.SelectedIndices(0))("Filename"), String).ToLower()
        Catch ex As System.Exception
            Me.strPriorityFilename = ""
        End Try
    End Sub

    ''' <summary>
    ''' Reselects the saved filename at its new index after a re-sort; if there is no match, the
    ''' selection is left as it was.
    ''' </summary>
    Private Sub RestoreFilename()
        Dim intRow As Integer
        Dim dtrRow As DataRow

        If Not Me.strPriorityFilename = "" Then
            intRow = 0
            For Each dtrRow In Me.PrioritiesGetRows()
                Try
                    If Me.strPriorityFilename.ToLower = CType(dtrRow("Filename"), String).ToLower Then
                        ' Match!
                        Me.lstPriorities.SelectedIndices.Clear()
                        Me.lstPriorities.SelectedIndices.Add(intRow)

                        Exit Sub
                    End If
                Catch ex As System.Exception
                End Try
                intRow += 1
            Next dtrRow
        End If
    End Sub

    ''' <summary>
    ''' ChangeProcess runs first and, through GetPID, sets intPID, which decides whether a rule is
    ''' recorded. The filename is then read from the row at the selected index.
    ''' </summary>
    Private Sub UpdatePermanentPriority(ByVal ppcPriority As ProcessPriorityClass)
        Me.ChangeProcess(ppcPriority)
        If Me.intPID = -1 Then Exit Sub
        Me.AddPermanentPriority(CType(Me.ProcessesGetRows()(Me.lstProcesses.SelectedIndices(0))("Filename"), String).ToLower(), ppcPriority)
    End Sub

    ''' <summary>
    ''' Replaces any rule for the same filename, compared without case, then adds the new rule,
    ''' saves the file, and resizes the list. When unregistered, the add is refused if any rule
    ''' remains after the removal. So an unregistered copy can hold one rule and can still change
    ''' that rule's class, since removing it empties the table first.
    ''' </summary>
    Private Sub AddPermanentPriority(ByVal strFilename As String, ByVal ppcPriority As ProcessPriorityClass)
        Dim dtrRow As DataRow
        Dim colRemove As Collection
        Dim dtrRowToRemove As DataRow

        ' Remove any duplicates
        colRemove = New Collection
        For Each dtrRowToRemove In Me.dtPriorities.Rows
            If CType(dtrRowToRemove("Filename"), String).ToLower() = strFilename.ToLower() Then
                colRemove.Add(dtrRowToRemove)
            End If
        Next dtrRowToRemove

        For Each dtrRowToRemove In colRemove
            Me.dtPriorities.Rows.Remove(dtrRowToRemove)
        Next dtrRowToRemove

        colRemove = Nothing

        Me.dtPriorities.AcceptChanges()

        ' Add row to table
        If Not Me.blnRegistered And Me.dtPriorities.Rows.Count > 0 Then
            MsgBox("This copy of Due Process is unregistered. Please go to the Help menu to learn how to register this application.", MsgBoxStyle.Critical, "Unregistered")
            Exit Sub
        End If

        dtrRow = Me.dtPriorities.NewRow()
        dtrRow.BeginEdit()
        dtrRow("Filename") = strFilename.ToLower
        dtrRow("Priority Class") = ppcPriority
        dtrRow.EndEdit()
        Me.dtPriorities.Rows.Add(dtrRow)
        dtrRow = Nothing

        Me.dtPriorities.AcceptChanges()

        Me.UpdateXML()

        ' Refresh display
        Me.lstPriorities.VirtualListSize = Me.dtPriorities.Rows.Count
        Me.lstPriorities.Refresh()
    End Sub

    ''' <summary>
    ''' Any exception while reading the selection or adding the rule is swallowed, so a failed
    ''' change shows no message.
    ''' </summary>
    Private Sub ChangePermanentPriority(ByVal ppcPriority As ProcessPriorityClass)
        Try
            Me.GetFilename()
            If Me.strPriorityFilename = "" Then Exit Sub
            Me.AddPermanentPriority(Me.strPriorityFilename, ppcPriority)
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the process whose PID is selected in the list, found by a fresh scan of running
    ''' processes. A class of 0 kills it; any other class is applied directly. Every failure is
    ''' reported as access denied, whatever its cause.
    ''' </summary>
    Private Sub ChangeProcess(ByVal ppcPriority As ProcessPriorityClass)
        Dim prcProcesses() As Process
        Dim prcProcess As Process

        Me.GetPID()

        If Me.intPID = -1 Then Exit Sub

        prcProcesses = Process.GetProcesses

        For Each prcProcess In prcProcesses
            If prcProcess.Id = Me.intPID Then
                If ppcPriority = CType(0, ProcessPriorityClass) Then
                    Try
                        prcProcess.Kill()
                    Catch ex As System.Exception
                        MsgBox("Cannot kill " + prcProcess.ProcessName + ", access is denied.", MsgBoxStyle.Exclamation, "Access Denied")
                    End Try
                Else
                    Try
                        prcProcess.PriorityClass = ppcPriority
                    Catch ex As System.Exception
                        MsgBox("Cannot change the process priority of " + prcProcess.ProcessName + ", access is denied.", MsgBoxStyle.Exclamation, "Access Denied")
                    End Try
                End If
            End If
        Next prcProcess

        prcProcesses = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the whole rules file from dtPriorities: a processes root holding one process
    ''' element per rule, each with filename and priorityclass children. The class is written as an
    ''' integer so Load can read it back with CInt. The file is overwritten, not appended to.
    ''' </summary>
    Private Sub UpdateXML()
        Dim xmlDoc As New XmlDocument
        Dim xmlNode, xmlNodeFilename, xmlNodePriorityClass As XmlNode
        Dim xmlElem As XmlElement
        Dim dtrPriority As DataRow
        Dim sw As IO.StreamWriter

        ' Save the new XML file
        xmlDoc.LoadXml("<processes></processes>")

        For Each dtrPriority In Me.dtPriorities.Rows
            xmlNode = xmlDoc.CreateNode(XmlNodeType.Element, "process", "")
            ' DocumentElement is the processes root created by LoadXml above.
            xmlElem = xmlDoc.DocumentElement

            xmlNodeFilename = xmlDoc.CreateNode(XmlNodeType.Element, "filename", "")
            xmlNodeFilename.InnerText = CType(dtrPriority("Filename"), String).ToLower()
            xmlNode.AppendChild(xmlNodeFilename)

            xmlNodePriorityClass = xmlDoc.CreateNode(XmlNodeType.Element, "priorityclass", "")
            xmlNodePriorityClass.InnerText = CType(dtrPriority("Priority Class"), Integer).ToString
            xmlNode.AppendChild(xmlNodePriorityClass)

            xmlElem.AppendChild(xmlNode)

            xmlElem = Nothing
            xmlNodePriorityClass = Nothing
            xmlNodeFilename = Nothing
            xmlNode = Nothing
        Next dtrPriority

        sw = New IO.StreamWriter(Me.strConfigFilename, False)
        sw.Write(xmlDoc.OuterXml)
        sw.Close()
        sw.Dispose()

        sw = Nothing
        xmlDoc = Nothing
    End Sub

#End Region

End Class
End Namespace
