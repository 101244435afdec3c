Namespace Backup
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAbout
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
        Me.lnkZalreLix = New System.Windows.Forms.LinkLabel
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.picZalreLix = New System.Windows.Forms.PictureBox
        CType(Me.picZalreLix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lnkZalreLix
        '
        Me.lnkZalreLix.AutoSize = True
        Me.lnkZalreLix.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lnkZalreLix.Location = New System.Drawing.Point(304, 183)
        Me.lnkZalreLix.Name = "lnkZalreLix"
        Me.lnkZalreLix.Size = New System.Drawing.Size(171, 13)
        Me.lnkZalreLix.TabIndex = 1
        Me.lnkZalreLix.TabStop = True
        Me.lnkZalreLix.Text = "http://www.vendor-site.example"
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnOK.Location = New System.Drawing.Point(206, 183)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblCopyright
        '
        Me.lblCopyright.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblCopyright.Location = New System.Drawing.Point(12, 61)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(463, 13)
        Me.lblCopyright.TabIndex = 7
        Me.lblCopyright.Text = "Copyright ©2005-2006 Example Studio"
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblVersion.Location = New System.Drawing.Point(12, 48)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(463, 13)
        Me.lblVersion.TabIndex = 5
        Me.lblVersion.Text = "Version 2.0"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(463, 39)
        Me.lblTitle.TabIndex = 6
        Me.lblTitle.Text = "Backup"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'picZalreLix
        '
        Me.picZalreLix.ErrorImage = Nothing
        Me.picZalreLix.Image = Global.zalreLix.My.Resources.Resources.zalrelix
        Me.picZalreLix.InitialImage = Nothing
        Me.picZalreLix.Location = New System.Drawing.Point(12, 77)
        Me.picZalreLix.Name = "picZalreLix"
        Me.picZalreLix.Size = New System.Drawing.Size(463, 100)
        Me.picZalreLix.TabIndex = 4
        Me.picZalreLix.TabStop = False
        '
        'dlgAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(485, 210)
        Me.Controls.Add(Me.lnkZalreLix)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.picZalreLix)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAbout"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "About Due Process"
        CType(Me.picZalreLix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lnkZalreLix As System.Windows.Forms.LinkLabel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents picZalreLix As System.Windows.Forms.PictureBox
End Class
End Namespace
