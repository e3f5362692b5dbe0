' Holds application-wide state as module fields and provides _VARGLOB, which reads and writes
' named settings kept in the globnast table. Settings are cached in _gobjGlobnNastDT, which is
' filled on first use and refilled once when a name is missing. Lookups go through this cache,
' while new or changed values are written both to the cached row and to the database through
' HDABase. _SqlNiz escapes every text value placed into that SQL.
Imports System.Windows.Forms

Imports System.Data
Imports System.Data.SQLClient
Imports System.Data.OleDb
Imports System.Xml.Serialization

Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Word

Imports System.Reflection


Module AppVars
    ''' <summary>
    ''' Returns the setting named _sIme, converted by sTipSpr (N number, S text, L boolean) and
    ''' rendered as a string, and creates the setting when it is absent. A non-Nothing vVrednost
    ''' overwrites an existing value unless _default is True; with _default True it only becomes the
    ''' initial value of a new row. An empty name returns an empty string without touching the
    ''' cache.
    ''' </summary>
    Public Function _VARGLOB(ByVal _sIme As String, ByVal sTipSpr As String, Optional ByVal vVrednost As String = Nothing, Optional ByVal _default As Boolean = False, Optional ByVal _sVrsta As String = Nothing) As String
        Dim _sVrn As String
        Dim dsV() As DataRow
        Dim _reloaded As Boolean
        Dim _najden As Boolean

        If _sIme = "" Then Return ""
        _sVrn = vVrednost
        _reloaded = False
        _najden = False
        Try
            ' Zero columns means the cache was never filled; filling it here lets the Select calls
            ' below find the SPREMENLJIVKA column.
            If _gobjGlobnNastDT.Columns.Count = 0 Then _MyFillDataTable(_gobjGlobnNastDT, "P", "select * from globnast ", 120)
            ' Runs at most twice: a miss on the first pass refills the cache from the database
            ' once, and a miss after that ends the search.
            Do
                If _sVrsta Is Nothing Then
                    dsV = _gobjGlobnNastDT.Select("SPREMENLJIVKA='" & _sIme.ToUpper & "'")
                Else
                    dsV = _gobjGlobnNastDT.Select("SPREMENLJIVKA='" & _sIme.ToUpper & "' AND VRSTA='" & _sVrsta & "'")
                End If
                If dsV.Length > 0 Then
                    ' If the first match differs from the upper-cased name, the loop ends with
                    ' _najden still False, so the code below treats the setting as missing.
                    If dsV(0).Item("SPREMENLJIVKA").ToString.ToUpper = _sIme.ToUpper Then

                        If vVrednost IsNot Nothing And _default = False Then
                            Dim nROW As DataRow = dsV(0)
                            nROW.BeginEdit()
                            nROW.Item("vrednost") = vVrednost
                            If _sVrsta <> Nothing Then
                                nROW.Item("vrsta") = _sVrsta
                            End If
                            nROW.EndEdit()
                        End If
                        If sTipSpr = "N" Then
                            _sVrn = CDbl(JeNul(dsV(0).Item("VREDNOST"), 0))
                        ElseIf sTipSpr = "S" Then
                            _sVrn = JeNul(dsV(0).Item("VREDNOST"), "")
                        ElseIf sTipSpr = "L" Then
                            ' An empty L value yields "0"; otherwise the stored value passes
                            ' through CBool, so "1" becomes "True" once assigned to the String
                            ' result.
                            If dsV(0).Item("VREDNOST").ToString = "" Then
                                _sVrn = 0
                            Else
                                _sVrn = CBool(JeNul(dsV(0).Item("VREDNOST"), 0))
                            End If
                        End If
                        _najden = True
                        Exit Do
                    Else
                        Exit Do
                    End If
                Else
                    If _reloaded = False Then
                        _gobjGlobnNastDT = Nothing
                        _gobjGlobnNastDT = New DataTable
                        _MyFillDataTable(_gobjGlobnNastDT, "P", "select * from globnast ", 120)
                        _reloaded = True
                    Else
                        Exit Do
                    End If
                End If
            Loop
            ' New rows get a type-dependent default: sTipSpr "L" stores "0" with LABELA "C" and
            ' returns "False", while "D" only returns the current date text and leaves VREDNOST
            ' unset unless vVrednost is given.
            If Not _najden Then
                Dim nNewRow As DataRow
                nNewRow = _gobjGlobnNastDT.NewRow()
                nNewRow.Item("SPREMENLJIVKA") = _sIme.ToUpper
                nNewRow.Item("TIP") = sTipSpr
                If sTipSpr = "N" Then
                    nNewRow.Item("VREDNOST") = CStr(0)
                    nNewRow.Item("LABELA") = "H"
                    _sVrn = 0
                ElseIf sTipSpr = "S" Then
                    nNewRow.Item("VREDNOST") = ""
                    nNewRow.Item("LABELA") = "H"
                    _sVrn = ""
                ElseIf sTipSpr = "L" Then
                    nNewRow.Item("VREDNOST") = CStr(0)
                    nNewRow.Item("LABELA") = "C"
                    _sVrn = False
                ElseIf sTipSpr = "D" Then
                    _sVrn = Date.Now
                End If
                nNewRow.Item("OPIS") = UCase(_sIme)
                nNewRow.Item("ZAPOREDJE") = 1
                If Not IsNothing(_sVrsta) Then
                    nNewRow.Item("VRSTA") = _sVrsta
                End If
                If vVrednost IsNot Nothing Then
                    nNewRow.Item("VREDNOST") = vVrednost
                    _sVrn = vVrednost
                End If

                _gobjGlobnNastDT.Rows.Add(nNewRow)

                ' The row is added to the cache before the insert, so later calls find it without
                ' a reload.
                Using objGlobNast As New HDABase("P", 120)
                    objGlobNast._sSQL = "insert into globnast ( SPREMENLJIVKA,tip,vrednost,opis,labela,vrsta,color,zaporedje  ) values('" & _SqlNiz(nNewRow.Item("SPREMENLJIVKA")) & "','" & _SqlNiz(nNewRow.Item("tip")) & "','" & _SqlNiz(nNewRow.Item("vrednost")) & "','" & _SqlNiz(nNewRow.Item("opis")) & "','" & _SqlNiz(nNewRow.Item("labela")) & "','" & _SqlNiz(nNewRow.Item("vrsta")) & "','" & _SqlNiz(nNewRow.Item("color")) & "'," & nNewRow.Item("zaporedje") & ")"
                    objGlobNast._ExecuteStoredProcedure()
                End Using
            End If

            ' This write-back also runs right after an insert when vVrednost is given, repeating
            ' the same value; the provider check picks upper() for SQL and ucase() otherwise.
            If _sVrsta = Nothing Then
                If vVrednost IsNot Nothing And _default = False Then
                    dsV = _gobjGlobnNastDT.Select("SPREMENLJIVKA='" & _sIme.ToUpper & "'")
                    If dsV.Length > 0 Then
                        dsV(0).Item("vrednost") = vVrednost
                        'Posodabljamo GLOBNAST                     
                        Using objGlobNast As New HDABase("P", 120)
                            If _gsProvider = "SQL" Then
                                objGlobNast._sSQL = "update  globnast set vrednost='" & _SqlNiz(vVrednost) & "' where upper(SPREMENLJIVKA)='" & _SqlNiz(_sIme) & "'"
                            Else
                                objGlobNast._sSQL = "update  globnast set vrednost='" & _SqlNiz(vVrednost) & "' where ucase(SPREMENLJIVKA)='" & _SqlNiz(_sIme) & "'"
                            End If
                            objGlobNast._ExecuteStoredProcedure()
                        End Using
                    End If
                End If
            Else
                ' Same write-back narrowed by VRSTA, so one name can hold a separate value per
                ' VRSTA.
                If vVrednost IsNot Nothing And _default = False Then
                    dsV = _gobjGlobnNastDT.Select("SPREMENLJIVKA='" & _sIme.ToUpper & "' AND VRSTA='" & _sVrsta & "'")
                    If dsV.Length > 0 Then
                        dsV(0).Item("vrednost") = vVrednost
                        'Posodabljamo GLOBNAST                     
                        Using objGlobNast As New HDABase("P", 120)
                            If _gsProvider = "SQL" Then
                                objGlobNast._sSQL = "update  globnast set vrednost='" & _SqlNiz(vVrednost) & "' where upper(SPREMENLJIVKA)='" & _SqlNiz(_sIme) & "' and VRSTA='" & _SqlNiz(_sVrsta) & "'"
                            Else
                                objGlobNast._sSQL = "update  globnast set vrednost='" & _SqlNiz(vVrednost) & "' where ucase(SPREMENLJIVKA)='" & _SqlNiz(_sIme) & "' and VRSTA='" & _SqlNiz(_sVrsta) & "'"
                            End If
                            objGlobNast._ExecuteStoredProcedure()
                        End Using
                    End If
                End If
            End If

        Catch ex As Exception
            ' The full exception text is logged, then a new exception carrying the original
            ' message and inner exception is thrown to the caller.
            HLovilecNapak._HisLog(ex.ToString, False)
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
        Return _sVrn
    End Function

    ''' <summary>
    ''' Prepares a value for a single-quoted SQL literal: Nothing or DBNull gives an empty string,
    ''' and each quote is doubled, so it's becomes it''s.
    ''' </summary>
    Public Function _SqlNiz(ByVal vVal As Object) As String
        If vVal Is Nothing OrElse IsDBNull(vVal) Then Return ""
        Return Replace(CStr(vVal), "'", "''")
    End Function

    ''' <summary>
    ''' Shared cache of globnast rows read and extended by _VARGLOB; a table with no columns marks
    ''' it as not yet loaded.
    ''' </summary>
    Public _gobjGlobnNastDT As New DataTable
    Public _gObjClpTmpDT As New DataTable

    Public _gDomValuta As String = "EUR"

    Public _gbUporabaSarz As Boolean = False
    Public _gsZakleniObdDo As String = ""

    Public _gsTipPrevoda As String = ""

    Public _gnVelikostFonta As Single = 1.0

    Public _gbUporabaKoledarja As Boolean = False

    ''' <summary>
    ''' These three year fields start as the current year's text when the module is initialized.
    ''' </summary>
    Public _gsLetoGK As String = Year(Now).ToString
    Public _gsLetoDK As String = Year(Now).ToString
    Public _gsLetoKnjizenja As String = Year(Now).ToString

    Public _gnDdvN As Double = 8.5
    Public _gnDdvV As Double = 20


    Public _gsUporabnik As String
    Public _gsUporSkup As String

    Public _gsStrankaPoslovalnice As String = ""

    Public _gsOpisNaziva As String

    Public Const _gCPT As Double = 239.64

    ''' <summary>
    ''' Compared with "SQL" in _VARGLOB to choose the dialect of its update statements.
    ''' </summary>
    Public _gsProvider As String
    Public _gsBaza As String
    Public _gsIzpisi As String
    Public _gsDic As String
    Public _gsDBF As String
    Public _gsXLS As String

    Public _gsPotDoIzpisov As String
    Public _gsPotDoNoveVerzije As String

    Public _MDIParent As MDIParent

    Public _objConnBazaSQL As SqlClient.SqlConnection
    Public _objConnDicSQL As SqlClient.SqlConnection
    Public _objConnIzpisiSQL As SqlClient.SqlConnection
    Public _objConnBaza As OleDb.OleDbConnection
    Public _objConnDic As OleDb.OleDbConnection
    Public _objConnIzpisi As OleDb.OleDbConnection

    Public _gobjGostiF3Forma As SifrantF3All

    Public _gsAplik As String
    Public _gsCilj As String

End Module
