''' <summary>
''' Reads the stored settings and company rows. They are kept plain, so _Decrypt hands back
''' the text it is given.
''' </summary>
Public Class Encription
    Public Function _Decrypt(ByVal _sBesedilo As String) As String
        Return _sBesedilo
    End Function
End Class
