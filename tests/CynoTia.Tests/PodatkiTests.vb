''' <summary>
''' The data jobs every screen rests on, against the SQL Server stand-in: global settings,
''' translations, the generic INSERT and a batch in one transaction.
''' </summary>
Public Class PodatkiTests
    Implements IDisposable

    ''' <summary>The program's cache of the global settings as it was, put back after each test.</summary>
    Private ReadOnly _objNastavitve As DataTable = AppVars._gobjGlobnNastDT.Copy()

    ''' <summary>
    ''' xUnit builds a new instance for every test, so Baza.Povezi connects to the database again
    ''' before each one.
    ''' </summary>
    Public Sub New()
        Baza.Povezi()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Puts back the copy taken when the instance was built, so a test that empties the
        ' settings cache does not pass that empty cache on to later tests.
        AppVars._gobjGlobnNastDT = _objNastavitve
    End Sub

    <Fact>
    Public Sub VARGLOB_PrviKlicBereNastavitevIzBaze()
        ' With an empty table as the cache, the values checked below have to come from the
        ' globnast table.
        AppVars._gobjGlobnNastDT = New DataTable
        Assert.Equal("2", AppVars._VARGLOB("STKOPI", "N"))
        Assert.Equal("0", AppVars._VARGLOB("zakljucekposlovnegadne", "N"))

        ' A setting stored under a name not in capitals gives its value, and gets no second row.
        Baza.Izvedi("insert into globnast (spremenljivka, tip, vrednost, labela) values ('Testna_Mala', 'S', 'shranjena', 'C')")
        Try
            ' The lookup uses capitals, but it still finds the row stored as 'Testna_Mala', and
            ' the count on the next line shows that no second row was added.
            Assert.Equal("shranjena", AppVars._VARGLOB("TESTNA_MALA", "S"))
            Assert.Equal(1, Baza.Vrstice("select * from globnast where upper(spremenljivka)='TESTNA_MALA'").Rows.Count)
        Finally
            ' This runs in Finally, so the test row is deleted even when an assertion fails.
            Baza.Izvedi("delete from globnast where upper(spremenljivka)='TESTNA_MALA'")
        End Try
    End Sub

    <Fact>
    Public Sub VARGLOB_ZapiseVrednostInUstvariManjkajocoNastavitev()
        ' The seat is a setting the document forms read: it gets its value back in the database.
        Dim _sKraj As String = Baza.Vrstice("select vrednost from globnast where spremenljivka='KRAJ_SEDEZA'").Rows(0)(0).ToString
        ' The value read just above is written back in Finally, whatever the test does to it.
        Try
            AppVars._VARGLOB("KRAJ_SEDEZA", "S", "Maribor")
            Assert.Equal("Maribor", Baza.Vrstice("select vrednost from globnast where spremenljivka='KRAJ_SEDEZA'").Rows(0)(0))

            ' A logical setting that does not exist reads as "False", and a row is created with
            ' type L, value 0 and label C.
            Assert.Equal("False", AppVars._VARGLOB("TESTNA_LOGICNA", "L"))
            Dim _objDT As DataTable = Baza.Vrstice("select tip, vrednost, labela from globnast where spremenljivka='TESTNA_LOGICNA'")
            Assert.Equal(1, _objDT.Rows.Count)
            ' ItemArray holds tip, vrednost and labela in the order they are selected, which gives
            ' "L|0|C".
            Assert.Equal("L|0|C", String.Join("|", _objDT.Rows(0).ItemArray))
            ' Emptying the cache again means this write, and the read after it, start from a cache
            ' with no rows.
            AppVars._gobjGlobnNastDT = New DataTable
            Assert.Equal("True", AppVars._VARGLOB("TESTNA_LOGICNA", "L", "1"))
            Assert.Equal("True", AppVars._VARGLOB("TESTNA_LOGICNA", "L"))
        Finally
            ' Each apostrophe in the saved seat is doubled, so d'Or becomes d''Or and the SQL
            ' literal stays valid.
            For Each _sSQL As String In {"update globnast set vrednost='" & _sKraj.Replace("'", "''") & "' where spremenljivka='KRAJ_SEDEZA'",
                                         "delete from globnast where spremenljivka='TESTNA_LOGICNA'"}
                ' Each cleanup statement gets its own HDABase, and Using disposes it before the
                ' next statement runs.
                Using _objBaza As New HDABase("P", 120)
                    _objBaza._sSQL = _sSQL
                    _objBaza._ExecuteStoredProcedure()
                End Using
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Prevedi_VrnePrevodAliZapiseNeznanoBesedo()
        ' The translation type is set to EN here and reset to an empty string in Finally.
        AppVars._gsTipPrevoda = "EN"
        Try
            ' The leading & is not part of the lookup: "&Opozorilo" translates to "Warning".
            Assert.Equal("Warning", Prevodi._Prevedi("&Opozorilo"))
            Assert.Equal("Opozorilo", Prevodi._Prevedi_VSlo("Warning"))
            ' An unknown word comes back unchanged, and one slovar row with an empty prebeseda
            ' records it.
            Assert.Equal("Neznana beseda", Prevodi._Prevedi("Neznana beseda"))
            Assert.Equal(1, Baza.Vrstice("select * from slovar where slobeseda='Neznana beseda' and tip='EN' and prebeseda=''").Rows.Count)
        Finally
            AppVars._gsTipPrevoda = ""
        End Try
    End Sub

    <Fact>
    Public Sub MojINSERT_ZapiseVrsticoInManjkajociStolpecDobiPrivzeto()
        Dim _aPolja As New ArrayList From {
            New INSERTTabele._MojInsObj("slobeseda", "Vnos d'Or", INSERTTabele.TipOvejci.Niz),
            New INSERTTabele._MojInsObj("tip", "FR", INSERTTabele.TipOvejci.Niz)}
        INSERTTabele._MojINSERT("slovar", _aPolja)
        Dim _objDT As DataTable = Baza.Vrstice("select prebeseda from slovar where slobeseda='Vnos d''Or' and tip='FR'")
        Assert.Equal(1, _objDT.Rows.Count)
        Assert.Equal("", _objDT.Rows(0)(0))
        ' The string form lists the values in column order, doubles the apostrophe and fills the
        ' missing column with ''.
        Assert.Equal("insert into slovar values('Vnos d''Or', 'FR', '')", INSERTTabele._MojINSERTVrniNiz("slovar", _aPolja))
    End Sub

    <Fact>
    Public Sub ExecuteSqlTransaction_ShraniVseAliNic()
        Using _objBaza As New HDABase("P", 120)
            ' An empty statement in the middle of a batch does not make the batch fail.
            Assert.True(_objBaza._ExecuteSqlTransaction({"insert into slovar values('Paket A','DE','x')", "", "insert into slovar values('Paket B','DE','y')"}))
            ' The second statement targets a table that does not exist, so the call returns False
            ' and Paket C is not kept.
            Assert.False(_objBaza._ExecuteSqlTransaction({"insert into slovar values('Paket C','DE','z')", "insert into ni_tabele values(1)"}))
        End Using
        ' No type is the company's database, as for "P".
        Using _objBaza As New HDABase("", 120)
            Assert.True(_objBaza._ExecuteSqlTransaction({"insert into slovar values('Paket D','DE','w')"}))
        End Using
        ' A, B and D are saved, while C, from the failed batch, is absent.
        Assert.Equal("Paket A,Paket B,Paket D", String.Join(",", Baza.Vrstice("select slobeseda from slovar where tip='DE' order by slobeseda").Rows.Cast(Of DataRow).Select(Function(r) r(0))))
        Using _objDic As New HDABase("D", 120)
            ' With Nothing as the first argument, the second string runs as one script of two
            ' statements on the "D" database.
            Assert.True(_objDic._ExecuteSqlTransaction(Nothing, "create table preizkus (a int); insert into preizkus values (1)"))
        End Using
        Assert.Equal(1, Baza.Vrstice("select a from preizkus", "D").Rows.Count)
    End Sub

    ''' <summary>A data set from a database that can't be reached stays empty; the error is only logged.</summary>
    <Fact>
    Public Sub FillDataSet_NedosegljivaBazaOstanePrazen()
        Dim _objPovezava As SqlClient.SqlConnection = AppVars._objConnIzpisiSQL
        ' Port 1 with a one-second timeout makes the connection fail fast.
        AppVars._objConnIzpisiSQL = New SqlClient.SqlConnection("Server=127.0.0.1,1;Database=CYNOTIAIZP;Connect Timeout=1")
        Try
            Dim _objDS As New DataSet
            Using _objBaza As New HDABase("I", 120)
                _objBaza._sSQL = "select 1"
                _objBaza._FillDataSet(_objDS, "IZPIS")
            End Using
            ' No table is added, and no exception reaches the test.
            Assert.Empty(_objDS.Tables)
        Finally
            AppVars._objConnIzpisiSQL = _objPovezava
        End Try
    End Sub
End Class
