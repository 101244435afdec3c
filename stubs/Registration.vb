' Stand-in for the registration scheme, which is not in these files. It is a licence check:
' every product answers unregistered and every key is refused.
Namespace Common
    Public Class Registration
        Public Sub New(ByVal strProduct As String)
        End Sub

        Public Function CheckRegistration() As Boolean
            Return False
        End Function

        Public Function Register(ByVal strKey As String) As Boolean
            Return False
        End Function
    End Class
End Namespace
