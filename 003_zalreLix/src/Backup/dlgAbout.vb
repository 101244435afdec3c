Namespace Backup
Public Class dlgAbout

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub lnkZalreLix_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkZalreLix.LinkClicked
        ' This address repeats lnkZalreLix's Text in the designer, so change both together.
        Process.Start("http://www.vendor-site.example")
    End Sub
End Class
End Namespace
