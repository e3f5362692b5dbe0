''' <summary>
''' Holds three integer and five string public fields with no logic, defaults or validation; callers
''' set and read them directly.
''' </summary>
Public Class _cDBGStolpecALL
    Public _nSirina As Integer
    Public _nPoravnava As Integer
    Public _sImeStolpca As String
    Public _sDataField As String
    Public _sNumberFormat As String
    Public _nMaxDolzina As Integer
    Public _sFormulaDataField As String
    Public _sGlobnast As String
End Class
