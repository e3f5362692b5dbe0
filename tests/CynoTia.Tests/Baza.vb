''' <summary>
''' Test helper: points the program at the SQL Server stand-in that tests/run starts on the sample
''' databases of db/, as the start's command line does, and reads rows back for the checks.
''' </summary>
Module Baza
    Public ReadOnly _sStreznik As String = "Server=127.0.0.1," & If(Environment.GetEnvironmentVariable("CYNOTIA_SQL_PORT"), "1433")

    Public Sub Povezi()
        If AppVars._gsProvider = "SQL" AndAlso AppVars._objConnBazaSQL IsNot Nothing Then Return
        AppVars._gsProvider = "SQL"
        AppVars._gsBaza = _sStreznik & ";Database=CYNOTIA;User ID=sa;Password=sa"
        AppVars._gsDic = _sStreznik & ";Database=CYNOTIADIC;User ID=sa;Password=sa"
        AppVars._gsIzpisi = _sStreznik & ";Database=CYNOTIAIZP;User ID=sa;Password=sa"
        AppVars._gsUporabnik = "TEST"
    End Sub

    ''' <summary>The rows of _sSQL on the database of type _sTip.</summary>
    Public Function Vrstice(ByVal _sSQL As String, Optional ByVal _sTip As String = "P") As DataTable
        Povezi()
        Dim _objDT As New DataTable
        mDic._MyFillDataTable(_objDT, _sTip, _sSQL, 120)
        Return _objDT
    End Function
End Module
