Module Program
    ' Opens the Backup setup, or the Due Process setup when asked for by "dueprocess".
    Sub Main(ByVal args() As String)
        If args.Length > 0 AndAlso args(0).ToLower() = "dueprocess" Then
            Application.Run(New DueProcess.Setup.frmMain())
        Else
            Application.Run(New Backup.frmMain())
        End If
    End Sub
End Module
