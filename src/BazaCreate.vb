''' <summary>
''' Tables that the program creates itself, each with the SQL that creates it.
''' </summary>
Public Class BazaCreate
    Public Class _Baza
        Public _sImeTabele As String
        Public _sSQL As String

        Public Sub New(ByVal _sIme As String, ByVal _sSQLKreiraj As String)
            _sImeTabele = _sIme
            _sSQL = _sSQLKreiraj
        End Sub
    End Class
End Class
