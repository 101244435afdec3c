Namespace DueProcess.Setup
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuProcessesContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuChange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeIdle = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeBelowNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeAboveNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeHigh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeRealTime = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPerma = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPermaIdle = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPermaBelowNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPermaNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPermaAboveNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPermaHigh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPermaRealTime = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrioritiesContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPriority = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPriorityIdle = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPriorityBelowNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPriorityNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPriorityAboveNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPriorityHigh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPriorityRealTime = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileAddProcess = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpReadMe = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpLicenseAgreement = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpRegister = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.diaFile = New System.Windows.Forms.OpenFileDialog
        Me.lblPriorities = New System.Windows.Forms.Label
        Me.panBottom = New System.Windows.Forms.Panel
        Me.lstPriorities = New zalreLix.DueProcess.Setup.ListViewDoubleBuffered
        Me.chPriorityFilename = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.chPriorityPriorityClass = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.lblProcesses = New System.Windows.Forms.Label
        Me.panTop = New System.Windows.Forms.Panel
        Me.lstProcesses = New zalreLix.DueProcess.Setup.ListViewDoubleBuffered
        Me.chPID = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.chCPU = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.chCPUTime = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.chPriority = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.chPriorityClass = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.chProcess = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.chFilename = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.spl = New System.Windows.Forms.Splitter
        Me.mnuChangeSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuChangeKill = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPermaSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPermaDisallow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrioritySeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPriorityDisallow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProcessesContext.SuspendLayout()
        Me.mnuPrioritiesContext.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.panBottom.SuspendLayout()
        Me.panTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuProcessesContext
        '
        Me.mnuProcessesContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChange, Me.mnuPerma})
        Me.mnuProcessesContext.Name = "mnuProcessesContext"
        Me.mnuProcessesContext.Size = New System.Drawing.Size(212, 48)
        '
        'mnuChange
        '
        Me.mnuChange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChangeIdle, Me.mnuChangeBelowNormal, Me.mnuChangeNormal, Me.mnuChangeAboveNormal, Me.mnuChangeHigh, Me.mnuChangeRealTime, Me.mnuChangeSeparator, Me.mnuChangeKill})
        Me.mnuChange.Name = "mnuChange"
        Me.mnuChange.Size = New System.Drawing.Size(211, 22)
        Me.mnuChange.Text = "&Change Priority"
        '
        'mnuChangeIdle
        '
        Me.mnuChangeIdle.Name = "mnuChangeIdle"
        Me.mnuChangeIdle.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuChangeIdle.Size = New System.Drawing.Size(202, 22)
        Me.mnuChangeIdle.Text = "4 - &Idle"
        '
        'mnuChangeBelowNormal
        '
        Me.mnuChangeBelowNormal.Name = "mnuChangeBelowNormal"
        Me.mnuChangeBelowNormal.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuChangeBelowNormal.Size = New System.Drawing.Size(202, 22)
        Me.mnuChangeBelowNormal.Text = "6 - &Below Normal"
        '
        'mnuChangeNormal
        '
        Me.mnuChangeNormal.Name = "mnuChangeNormal"
        Me.mnuChangeNormal.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuChangeNormal.Size = New System.Drawing.Size(202, 22)
        Me.mnuChangeNormal.Text = "8 - &Normal"
        '
        'mnuChangeAboveNormal
        '
        Me.mnuChangeAboveNormal.Name = "mnuChangeAboveNormal"
        Me.mnuChangeAboveNormal.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuChangeAboveNormal.Size = New System.Drawing.Size(202, 22)
        Me.mnuChangeAboveNormal.Text = "10 - &Above Normal"
        '
        'mnuChangeHigh
        '
        Me.mnuChangeHigh.Name = "mnuChangeHigh"
        Me.mnuChangeHigh.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuChangeHigh.Size = New System.Drawing.Size(202, 22)
        Me.mnuChangeHigh.Text = "13 - &High"
        '
        'mnuChangeRealTime
        '
        Me.mnuChangeRealTime.Name = "mnuChangeRealTime"
        Me.mnuChangeRealTime.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuChangeRealTime.Size = New System.Drawing.Size(202, 22)
        Me.mnuChangeRealTime.Text = "24 - &Real Time"
        '
        'mnuPerma
        '
        Me.mnuPerma.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPermaIdle, Me.mnuPermaBelowNormal, Me.mnuPermaNormal, Me.mnuPermaAboveNormal, Me.mnuPermaHigh, Me.mnuPermaRealTime, Me.mnuPermaSeparator, Me.mnuPermaDisallow})
        Me.mnuPerma.Name = "mnuPerma"
        Me.mnuPerma.Size = New System.Drawing.Size(211, 22)
        Me.mnuPerma.Text = "Change Priority &Permanently"
        '
        'mnuPermaIdle
        '
        Me.mnuPermaIdle.Name = "mnuPermaIdle"
        Me.mnuPermaIdle.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuPermaIdle.Size = New System.Drawing.Size(314, 22)
        Me.mnuPermaIdle.Text = "4 - &Idle"
        '
        'mnuPermaBelowNormal
        '
        Me.mnuPermaBelowNormal.Name = "mnuPermaBelowNormal"
        Me.mnuPermaBelowNormal.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuPermaBelowNormal.Size = New System.Drawing.Size(314, 22)
        Me.mnuPermaBelowNormal.Text = "6 - &Below Normal"
        '
        'mnuPermaNormal
        '
        Me.mnuPermaNormal.Name = "mnuPermaNormal"
        Me.mnuPermaNormal.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuPermaNormal.Size = New System.Drawing.Size(314, 22)
        Me.mnuPermaNormal.Text = "8 - &Normal"
        '
        'mnuPermaAboveNormal
        '
        Me.mnuPermaAboveNormal.Name = "mnuPermaAboveNormal"
        Me.mnuPermaAboveNormal.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuPermaAboveNormal.Size = New System.Drawing.Size(314, 22)
        Me.mnuPermaAboveNormal.Text = "10 - &Above Normal"
        '
        'mnuPermaHigh
        '
        Me.mnuPermaHigh.Name = "mnuPermaHigh"
        Me.mnuPermaHigh.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuPermaHigh.Size = New System.Drawing.Size(314, 22)
        Me.mnuPermaHigh.Text = "13 - &High"
        '
        'mnuPermaRealTime
        '
        Me.mnuPermaRealTime.Name = "mnuPermaRealTime"
        Me.mnuPermaRealTime.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuPermaRealTime.Size = New System.Drawing.Size(314, 22)
        Me.mnuPermaRealTime.Text = "24 - &Real Time"
        '
        'mnuPrioritiesContext
        '
        Me.mnuPrioritiesContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRemove, Me.mnuPriority})
        Me.mnuPrioritiesContext.Name = "mnuPrioritiesContext"
        Me.mnuPrioritiesContext.Size = New System.Drawing.Size(204, 70)
        '
        'mnuRemove
        '
        Me.mnuRemove.Name = "mnuRemove"
        Me.mnuRemove.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuRemove.Size = New System.Drawing.Size(203, 22)
        Me.mnuRemove.Text = "&Remove"
        '
        'mnuPriority
        '
        Me.mnuPriority.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPriorityIdle, Me.mnuPriorityBelowNormal, Me.mnuPriorityNormal, Me.mnuPriorityAboveNormal, Me.mnuPriorityHigh, Me.mnuPriorityRealTime, Me.mnuPrioritySeparator, Me.mnuPriorityDisallow})
        Me.mnuPriority.Name = "mnuPriority"
        Me.mnuPriority.Size = New System.Drawing.Size(203, 22)
        Me.mnuPriority.Text = "Change &Permanent Priority"
        '
        'mnuPriorityIdle
        '
        Me.mnuPriorityIdle.Name = "mnuPriorityIdle"
        Me.mnuPriorityIdle.Size = New System.Drawing.Size(246, 22)
        Me.mnuPriorityIdle.Text = "4 - &Idle"
        '
        'mnuPriorityBelowNormal
        '
        Me.mnuPriorityBelowNormal.Name = "mnuPriorityBelowNormal"
        Me.mnuPriorityBelowNormal.Size = New System.Drawing.Size(246, 22)
        Me.mnuPriorityBelowNormal.Text = "6 - &Below Normal"
        '
        'mnuPriorityNormal
        '
        Me.mnuPriorityNormal.Name = "mnuPriorityNormal"
        Me.mnuPriorityNormal.Size = New System.Drawing.Size(246, 22)
        Me.mnuPriorityNormal.Text = "8 - &Normal"
        '
        'mnuPriorityAboveNormal
        '
        Me.mnuPriorityAboveNormal.Name = "mnuPriorityAboveNormal"
        Me.mnuPriorityAboveNormal.Size = New System.Drawing.Size(246, 22)
        Me.mnuPriorityAboveNormal.Text = "10 - &Above Normal"
        '
        'mnuPriorityHigh
        '
        Me.mnuPriorityHigh.Name = "mnuPriorityHigh"
        Me.mnuPriorityHigh.Size = New System.Drawing.Size(246, 22)
        Me.mnuPriorityHigh.Text = "13 - &High"
        '
        'mnuPriorityRealTime
        '
        Me.mnuPriorityRealTime.Name = "mnuPriorityRealTime"
        Me.mnuPriorityRealTime.Size = New System.Drawing.Size(246, 22)
        Me.mnuPriorityRealTime.Text = "24 - &Real Time"
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(592, 24)
        Me.mnuMain.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileAddProcess, Me.mnuFileSeparator, Me.mnuFileExit})
        Me.mnuFile.MergeIndex = 0
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(35, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileAddProcess
        '
        Me.mnuFileAddProcess.MergeIndex = 0
        Me.mnuFileAddProcess.Name = "mnuFileAddProcess"
        Me.mnuFileAddProcess.Size = New System.Drawing.Size(160, 22)
        Me.mnuFileAddProcess.Text = "&Add Application..."
        '
        'mnuFileSeparator
        '
        Me.mnuFileSeparator.MergeIndex = 1
        Me.mnuFileSeparator.Name = "mnuFileSeparator"
        Me.mnuFileSeparator.Size = New System.Drawing.Size(157, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.MergeIndex = 2
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuFileExit.Size = New System.Drawing.Size(160, 22)
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpReadMe, Me.mnuHelpLicenseAgreement, Me.mnuHelpSeparator, Me.mnuHelpRegister, Me.mnuHelpAbout})
        Me.mnuHelp.MergeIndex = 1
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(40, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpReadMe
        '
        Me.mnuHelpReadMe.MergeIndex = 0
        Me.mnuHelpReadMe.Name = "mnuHelpReadMe"
        Me.mnuHelpReadMe.Size = New System.Drawing.Size(177, 22)
        Me.mnuHelpReadMe.Text = "&Read Me"
        '
        'mnuHelpLicenseAgreement
        '
        Me.mnuHelpLicenseAgreement.MergeIndex = 1
        Me.mnuHelpLicenseAgreement.Name = "mnuHelpLicenseAgreement"
        Me.mnuHelpLicenseAgreement.Size = New System.Drawing.Size(177, 22)
        Me.mnuHelpLicenseAgreement.Text = "&License Agreement"
        '
        'mnuHelpSeparator
        '
        Me.mnuHelpSeparator.MergeIndex = 2
        Me.mnuHelpSeparator.Name = "mnuHelpSeparator"
        Me.mnuHelpSeparator.Size = New System.Drawing.Size(174, 6)
        '
        'mnuHelpRegister
        '
        Me.mnuHelpRegister.MergeIndex = 3
        Me.mnuHelpRegister.Name = "mnuHelpRegister"
        Me.mnuHelpRegister.Size = New System.Drawing.Size(177, 22)
        Me.mnuHelpRegister.Text = "R&egister..."
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.MergeIndex = 4
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(177, 22)
        Me.mnuHelpAbout.Text = "&About Due Process..."
        '
        'diaFile
        '
        Me.diaFile.Filter = "EXE files|*.exe|All files|*.*"
        Me.diaFile.Title = "Add Process"
        '
        'lblPriorities
        '
        Me.lblPriorities.Location = New System.Drawing.Point(12, 7)
        Me.lblPriorities.Name = "lblPriorities"
        Me.lblPriorities.Size = New System.Drawing.Size(568, 16)
        Me.lblPriorities.TabIndex = 3
        Me.lblPriorities.Text = "Permanent priorities:"
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.lstPriorities)
        Me.panBottom.Controls.Add(Me.lblPriorities)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panBottom.Location = New System.Drawing.Point(0, 274)
        Me.panBottom.MinimumSize = New System.Drawing.Size(0, 92)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(592, 158)
        Me.panBottom.TabIndex = 4
        '
        'lstPriorities
        '
        Me.lstPriorities.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstPriorities.AutoArrange = False
        Me.lstPriorities.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chPriorityFilename, Me.chPriorityPriorityClass})
        Me.lstPriorities.ContextMenuStrip = Me.mnuPrioritiesContext
        Me.lstPriorities.FullRowSelect = True
        Me.lstPriorities.Location = New System.Drawing.Point(12, 28)
        Me.lstPriorities.MultiSelect = False
        Me.lstPriorities.Name = "lstPriorities"
        Me.lstPriorities.ShowGroups = False
        Me.lstPriorities.Size = New System.Drawing.Size(568, 118)
        Me.lstPriorities.TabIndex = 4
        Me.lstPriorities.UseCompatibleStateImageBehavior = False
        Me.lstPriorities.View = System.Windows.Forms.View.Details
        Me.lstPriorities.VirtualMode = True
        '
        'chPriorityFilename
        '
        Me.chPriorityFilename.Text = "Filename                                                                    "
        '
        'chPriorityPriorityClass
        '
        Me.chPriorityPriorityClass.Text = "Priority Class   "
        '
        'lblProcesses
        '
        Me.lblProcesses.AutoSize = True
        Me.lblProcesses.Location = New System.Drawing.Point(12, 24)
        Me.lblProcesses.Name = "lblProcesses"
        Me.lblProcesses.Size = New System.Drawing.Size(140, 13)
        Me.lblProcesses.TabIndex = 2
        Me.lblProcesses.Text = "Processes currently running:"
        '
        'panTop
        '
        Me.panTop.Controls.Add(Me.mnuMain)
        Me.panTop.Controls.Add(Me.lstProcesses)
        Me.panTop.Controls.Add(Me.lblProcesses)
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.MinimumSize = New System.Drawing.Size(0, 96)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(592, 274)
        Me.panTop.TabIndex = 5
        '
        'lstProcesses
        '
        Me.lstProcesses.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstProcesses.AutoArrange = False
        Me.lstProcesses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chPID, Me.chCPU, Me.chCPUTime, Me.chPriority, Me.chPriorityClass, Me.chProcess, Me.chFilename})
        Me.lstProcesses.ContextMenuStrip = Me.mnuProcessesContext
        Me.lstProcesses.FullRowSelect = True
        Me.lstProcesses.Location = New System.Drawing.Point(12, 40)
        Me.lstProcesses.MultiSelect = False
        Me.lstProcesses.Name = "lstProcesses"
        Me.lstProcesses.ShowGroups = False
        Me.lstProcesses.Size = New System.Drawing.Size(568, 218)
        Me.lstProcesses.TabIndex = 4
        Me.lstProcesses.UseCompatibleStateImageBehavior = False
        Me.lstProcesses.View = System.Windows.Forms.View.Details
        Me.lstProcesses.VirtualMode = True
        '
        'chPID
        '
        Me.chPID.Text = "Proc ID"
        '
        'chCPU
        '
        Me.chCPU.Text = "CPU %"
        Me.chCPU.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chCPUTime
        '
        Me.chCPUTime.Text = "Total CPU Time"
        Me.chCPUTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chCPUTime.Width = 74
        '
        'chPriority
        '
        Me.chPriority.Text = "Priority"
        Me.chPriority.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chPriorityClass
        '
        Me.chPriorityClass.Text = "Priority Class   "
        Me.chPriorityClass.Width = 92
        '
        'chProcess
        '
        Me.chProcess.Text = "Process                          "
        '
        'chFilename
        '
        Me.chFilename.Text = "Filename                                                                    "
        '
        'spl
        '
        Me.spl.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.spl.Dock = System.Windows.Forms.DockStyle.Top
        Me.spl.Location = New System.Drawing.Point(0, 274)
        Me.spl.MinExtra = 94
        Me.spl.MinSize = 88
        Me.spl.Name = "spl"
        Me.spl.Size = New System.Drawing.Size(592, 4)
        Me.spl.TabIndex = 6
        Me.spl.TabStop = False
        '
        'mnuChangeSeparator
        '
        Me.mnuChangeSeparator.Name = "mnuChangeSeparator"
        Me.mnuChangeSeparator.Size = New System.Drawing.Size(199, 6)
        '
        'mnuChangeKill
        '
        Me.mnuChangeKill.Name = "mnuChangeKill"
        Me.mnuChangeKill.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.mnuChangeKill.Size = New System.Drawing.Size(202, 22)
        Me.mnuChangeKill.Text = "&Kill Process"
        '
        'mnuPermaSeparator
        '
        Me.mnuPermaSeparator.Name = "mnuPermaSeparator"
        Me.mnuPermaSeparator.Size = New System.Drawing.Size(311, 6)
        '
        'mnuPermaDisallow
        '
        Me.mnuPermaDisallow.Name = "mnuPermaDisallow"
        Me.mnuPermaDisallow.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.mnuPermaDisallow.Size = New System.Drawing.Size(314, 22)
        Me.mnuPermaDisallow.Text = "&Disallow Process From Ever Running"
        '
        'mnuPrioritySeparator
        '
        Me.mnuPrioritySeparator.Name = "mnuPrioritySeparator"
        Me.mnuPrioritySeparator.Size = New System.Drawing.Size(243, 6)
        '
        'mnuPriorityDisallow
        '
        Me.mnuPriorityDisallow.Name = "mnuPriorityDisallow"
        Me.mnuPriorityDisallow.Size = New System.Drawing.Size(246, 22)
        Me.mnuPriorityDisallow.Text = "&Disallow Process From Ever Running"
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(592, 432)
        Me.Controls.Add(Me.spl)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me.panTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(0, 230)
        Me.Name = "frmMain"
        Me.Text = "Due Process"
        Me.mnuProcessesContext.ResumeLayout(False)
        Me.mnuPrioritiesContext.ResumeLayout(False)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.panBottom.ResumeLayout(False)
        Me.panTop.ResumeLayout(False)
        Me.panTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuProcessesContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeIdle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeBelowNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeAboveNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeHigh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeRealTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPerma As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPermaIdle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPermaBelowNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPermaNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPermaAboveNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPermaHigh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPermaRealTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrioritiesContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPriority As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPriorityIdle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPriorityBelowNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPriorityNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPriorityAboveNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPriorityHigh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPriorityRealTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileAddProcess As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpReadMe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpLicenseAgreement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpRegister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents diaFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblPriorities As System.Windows.Forms.Label
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents lblProcesses As System.Windows.Forms.Label
    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents lstProcesses As zalreLix.DueProcess.Setup.ListViewDoubleBuffered
    Friend WithEvents chPID As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCPU As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCPUTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPriority As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPriorityClass As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProcess As System.Windows.Forms.ColumnHeader
    Friend WithEvents chFilename As System.Windows.Forms.ColumnHeader
    Friend WithEvents spl As System.Windows.Forms.Splitter
    Friend WithEvents lstPriorities As zalreLix.DueProcess.Setup.ListViewDoubleBuffered
    Friend WithEvents chPriorityFilename As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPriorityPriorityClass As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuFileSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuChangeSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuChangeKill As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPermaSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPermaDisallow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrioritySeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPriorityDisallow As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
