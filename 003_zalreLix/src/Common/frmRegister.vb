Namespace Common
''' <summary>
''' Asks for a registration key for the product given to New. The product name also titles the
''' window and appears in the refusal message.
''' </summary>
Public Class frmRegister

    Private strProduct As String

    Public Sub New(ByVal strProductIn As String)
        InitializeComponent()
        strProduct = strProductIn
        Me.Text = "Register " & strProduct
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        If txtKey.Text = "" Then
            MsgBox("You must enter a registration key.", MsgBoxStyle.Exclamation, "Register")
        ElseIf New Registration(strProduct).Register(txtKey.Text) Then
            Me.Close()
        Else
            MsgBox("This key does not register " & strProduct & ".", MsgBoxStyle.Exclamation, "Register")
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
End Namespace
