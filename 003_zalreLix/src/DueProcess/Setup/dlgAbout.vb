Namespace DueProcess.Setup
    ''' <summary>
    ''' The Backup about dialog, titled for Due Process.
    ''' </summary>
    Public Class dlgAbout
        Inherits Backup.dlgAbout

        Public Sub New()
            Me.lblTitle.Text = "Due Process"
        End Sub
    End Class
End Namespace
