' Shared helpers for forms built from HiText controls and labels: reading a configuration value,
' placing labels described in a database table, enabling or disabling HiText fields, and turning
' field contents into DataRow values, an UPDATE SET list or a list of insert objects. Database
' access always goes through an HDABase whose _sSQL is set before a fill call, inside Using so it
' is disposed. Labels added by _Nalozi_Labele are all named "Label" and keyed by
' AccessibleDescription, which is exactly what _VrniLabel searches on. The catch blocks log with
' _HisLog and rethrow a new exception with the same message and inner exception. The last three
' functions format month ends and month names.
Imports Microsoft.Office.Interop
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization

#Region "UporabniŠki_modul potni nalogi"
Module KnjModul

    'Branje proginfov z parametro
    Public Function _PreberiProginf(ByVal c As String) As String
        Using Dba As New HDABase("P", 120)
            Dba._sSQL = "SELECT * FROM proginf"
            Dba._FillDataReader()
            If Dba._objDataReader.Read Then
                Return Dba._objDataReader(c)
            End If
            Return ""
        End Using
    End Function

#Region "_NaloziKnjSplosna"
    Public Sub _NaloziKnjSplosna(ByVal _sKateri As String)
        Dim ModObrazec As New KnjSplosna
        Try
            ' _sTabelaDic must be set before _Azuriraj, so the form is refreshed for the requested
            ' table before it is shown.
            ModObrazec._sTabelaDic = _sKateri
            ModObrazec._Azuriraj()
            ModObrazec.Show()
        Catch Ex As Exception
            _HisLog(Ex.ToString, False)
            Throw New Exception(Ex.Message, Ex.InnerException)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' _sPolja is a colon-separated list of HiText names, and empty entries are skipped, so "A::B"
    ''' affects only A and B. Enabling sets the caption colour to _cBarva. Disabling can clear the
    ''' content and can recolour the caption with _cNovaBarva.
    ''' </summary>
    Public Sub _HiTxtAbDisAb(ByVal _objForma As Form, ByVal _bAble As Boolean, ByVal _sPolja As String, ByVal _cBarva As System.Drawing.Color, Optional ByVal _bInicializiraj As Boolean = False, Optional ByVal _cNovaBarva As Object = Nothing)
        Dim _sKtre() As String
        Dim _iCntTexts As Integer
        Dim _oTxtC As HiText
        _sKtre = Split(_sPolja, ":")
        For _iCntTexts = 0 To _sKtre.Length - 1
            If Trim(_sKtre(_iCntTexts)) <> "" Then
                _oTxtC = _VrniHitext(_sKtre(_iCntTexts), _objForma)
                _oTxtC._Enabled = _bAble
                If _bAble = False Then
                    ' Content is cleared only when initialisation is requested and the passed
                    ' colour is not red.
                    If _bInicializiraj = True And _cBarva <> Color.Red Then _oTxtC._Vsebina = ""
                    If Not IsNothing(_cNovaBarva) Then _oTxtC._ulblOpis.ForeColor = _cNovaBarva
                Else
                    _oTxtC._ulblOpis.ForeColor = _cBarva
                End If
            End If
        Next
    End Sub

    Public Function _DatumZaSelect(ByVal datum As Date) As String
        ' Month comes first, without zero padding, and the result is wrapped in # marks as a date
        ' literal.
        Return "#" & datum.Month & "/" & datum.Day & "/" & datum.Year & "#"
    End Function

    ''' <summary>
    ''' Creates one label per row of tabela whose TIP matches, in ZAPST order, taking position,
    ''' size, text and alignment from the row. Labels go on the first tab page when a tab control is
    ''' given, otherwise on the form itself.
    ''' </summary>
    Public Sub _Nalozi_Labele(ByVal tip As String, ByVal tabela As String, ByVal forma As Form, Optional ByRef _objTabConP As TabControl = Nothing)
        Try
            Dim Label As Label

            Using DBA As New HDABase("D", 120)
                DBA._sSQL = "SELECT * FROM " & Trim(tabela) & " WHERE TIP='" & Replace(Trim(tip), "'", "''") & "' ORDER BY ZAPST"
                DBA._FillDataReader()
                If DBA._objDataReader.HasRows = True Then
                    Do While DBA._objDataReader.Read
                        Label = New Label

                        With Label
                            ' Every label gets the same name so that _VrniLabel can collect them
                            ' all with one Controls.Find call.
                            .Name = "Label"
                            .Text = JeNul(DBA._objDataReader("Opis"), "")
                            .Location = New System.Drawing.Point(DBA._objDataReader("Left"), DBA._objDataReader("Top"))
                            .Width = JeNul(DBA._objDataReader("Width"), 0)
                            .Height = JeNul(DBA._objDataReader("Height"), 0)
                            .BackColor = Color.Transparent
                            ' Only the values "0", "1" and "2" set an alignment. Any other value
                            ' leaves the label's default.
                            Select Case DBA._objDataReader("Alignment")
                                Case "0"
                                    .TextAlign = ContentAlignment.BottomLeft
                                Case "1"
                                    .TextAlign = ContentAlignment.BottomCenter
                                Case "2"
                                    .TextAlign = ContentAlignment.BottomRight
                            End Select
                            .BorderStyle = BorderStyle.Fixed3D
                            ' The default border is Fixed3D. It becomes FixedSingle only when
                            ' defaultvrednost reads FIXEDSINGLE, compared in upper case.
                            If UCase(JeNul(DBA._objDataReader("defaultvrednost"), "")) = "FIXEDSINGLE" Then
                                .BorderStyle = BorderStyle.FixedSingle
                            End If
                            ' The data field name is kept in AccessibleDescription, which is the
                            ' lookup key used later by _VrniLabel.
                            If JeNul(DBA._objDataReader("DataField"), "") <> "" Then .AccessibleDescription = JeNul(DBA._objDataReader("DataField"), "")
                            .Font = New System.Drawing.Font("Arial", 9, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
                            .Visible = True
                        End With
                        If Not IsNothing(_objTabConP) Then
                            _objTabConP.TabPages(0).Controls.Add(Label)
                            Label.BringToFront()
                        Else
                            forma.Controls.Add(Label)
                            Label.BringToFront()
                        End If
                    Loop
                End If
            End Using
        Catch Ex As Exception
            _HisLog(Ex.ToString, False)
            Throw New Exception(Ex.Message, Ex.InnerException)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Searches the form and all its children for controls named "Label" and returns the first
    ''' whose AccessibleDescription matches _sSpremljivka, ignoring case. Returns Nothing if none
    ''' matches.
    ''' </summary>
    Public Function _VrniLabel(ByVal _sSpremljivka As String, ByVal _objForma As Form) As Label
        Dim _ctp() As Control
        Dim _Labela As Label
        Dim _ulbl As Label
        Try
            _ulbl = Nothing
            _ctp = _objForma.Controls.Find("Label", True)
            If _ctp.GetLength(0) > 0 Then
                For i As Integer = 0 To _ctp.Length - 1
                    ' Assumes each control named "Label" really is a Label, because the assignment
                    ' converts it to that type.
                    _Labela = _ctp(i)
                    If Not IsNothing(_Labela.AccessibleDescription) AndAlso _Labela.AccessibleDescription.ToUpper = _sSpremljivka.ToUpper Then
                        _ulbl = _Labela
                        Exit For
                    End If
                Next
            End If
        Catch Ex As Exception
            _HisLog(Ex.ToString, False)
            Throw New Exception(Ex.Message, Ex.InnerException)
        Finally
            _Labela = Nothing
            _ctp = Nothing
        End Try

        Return _ulbl
    End Function

    ''' <summary>
    ''' Copies each HiText that has a data field into the matching column of _objVrstica, converting
    ''' by the column's .NET type name. The function always returns True.
    ''' </summary>
    Public Function _ShraniDTinGrid(ByVal _objcon As System.Array, ByVal _objKnjigaDT As DataTable, ByVal _objVrstica As DataRow)
        Dim _iCnt As Integer
        For _iCnt = 0 To _objcon.Length - 1
            Dim _oTxtK As HiText
            _oTxtK = _objcon(_iCnt)
            If Trim(_oTxtK._sDataField) <> "" Then
                Dim tip As String
                tip = _objKnjigaDT.Columns(_oTxtK._sDataField).DataType.Name.ToString.ToUpper

                Select Case tip
                    Case "STRING"
                        _objVrstica(_oTxtK._sDataField) = RTrim(_oTxtK._Vsebina)
                    Case "DATETIME"
                        If Trim(_oTxtK._Vsebina) <> "" Then
                            ' Dots in the text become spaces before CDate parses it.
                            _objVrstica(_oTxtK._sDataField) = CDate(_oTxtK._Vsebina.ToString.Replace(".", " "))
                        Else
                            _objVrstica(_oTxtK._sDataField) = DBNull.Value
                        End If
                    Case Else
                        ' Dots are treated as thousands separators and removed, so "1.234" becomes
                        ' 1234. Any non-Double, non-string, non-date column goes through CInt.
                        If _objKnjigaDT.Columns(_oTxtK._sDataField).DataType.Name.ToString.ToUpper = "DOUBLE" Then
                            _objVrstica(_oTxtK._sDataField) = CDbl(Replace(_oTxtK._Vsebina, ".", ""))
                        Else
                            _objVrstica(_oTxtK._sDataField) = CInt(Replace(_oTxtK._Vsebina, ".", ""))
                        End If
                End Select
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Builds a comma-separated "FIELD=value" list for an UPDATE. A single row of _sTabela is
    ''' loaded only to get its columns, and controls whose field _JePoljeDT does not find in that
    ''' table are left out.
    ''' </summary>
    Public Function _NarediNizZaUpdate(ByVal _sTabela, ByVal _objcon)
        Dim _sImena As String
        Dim _oHiTx As HiText

        Dim dt As New DataTable
        Using DBA As New HDABase("P", 120)
            DBA._sSQL = "SELECT TOP 1 * FROM " & _sTabela
            DBA._FillDataTable(dt)
        End Using

        Dim _FieldsTabele As String = ""
        For i As Integer = 0 To _objcon.Length - 1
            _oHiTx = _objcon(i)

            If _JePoljeDT(_oHiTx._sDataField, dt) Then
                If _oHiTx._JeDatum Then

                    ' An empty date field is written as NULL.
                    If _oHiTx._Vsebina = "" Then
                        _FieldsTabele &= _oHiTx._sDataField & "=NULL,"
                    Else
                        _FieldsTabele &= _oHiTx._sDataField & "=" & _PretvoriV_SQLDatum(CDate(_oHiTx._Vsebina)) & ","
                    End If

                Else
                    ' Alignment 0 marks text, which is quoted with single quotes doubled. Any
                    ' other alignment is parsed as a number.
                    If _oHiTx._Poravnava = 0 Then
                        _FieldsTabele &= _oHiTx._sDataField & "='" & Replace(_oHiTx._Vsebina, "'", "''") & "',"
                    Else
                        ' Dots are removed and the comma becomes the decimal point before parsing
                        ' with the invariant culture. For example, "1.234,50" becomes "1234.50",
                        ' and then 1234.5.
                        _FieldsTabele &= _oHiTx._sDataField & "=" & Decimal.Parse(_oHiTx._Vsebina.Replace(".", "").Replace(",", "."), NumberStyles.Number, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture) & ","
                    End If
                End If
            End If
        Next


        ' Drops the trailing comma left by the last appended pair.
        _FieldsTabele = _Left(_FieldsTabele, _FieldsTabele.Length - 1)

        Return _FieldsTabele
    End Function

    ''' <summary>
    ''' Returns an ArrayList of _MojInsObj entries, one per HiText, with the quoting kind chosen by
    ''' type. Date fields with blank content are skipped entirely rather than added as empty.
    ''' </summary>
    Public Function _NarediObjInsertKnjiga(ByVal _objcon As System.Array)
        Dim _iCnt As Integer
        Dim _clArray As New ArrayList
        Dim _mInsObj As INSERTTabele._MojInsObj

        For _iCnt = 0 To _objcon.Length - 1
            Dim _oTxtK As HiText
            _oTxtK = _objcon(_iCnt)
            If _oTxtK._JeDatum Then
                If Trim(_oTxtK._Vsebina) <> "" Then
                    _mInsObj = New INSERTTabele._MojInsObj _
                    (_oTxtK._sDataField, _PretvoriV_SQLDatum(CDate(_oTxtK._Vsebina)), INSERTTabele.TipOvejci.Brez)
                    _clArray.Add(_mInsObj)
                End If

            Else
                If _oTxtK._Poravnava = 1 Then
                    ' Alignment 1 is numeric. The value is formatted to _SteviloDecimalk decimals
                    ' with a leading zero and without digit grouping.
                    _mInsObj = New INSERTTabele._MojInsObj _
                    (_oTxtK._sDataField, FormatNumber(_oTxtK._Vsebina, _oTxtK._SteviloDecimalk, TriState.True, TriState.UseDefault, TriState.False), INSERTTabele.TipOvejci.Stevilo)
                    _clArray.Add(_mInsObj)
                Else
                    ' Alignment 2 passes the text unchanged with no quoting. Every other alignment
                    ' is quoted as a string.
                    If _oTxtK._Poravnava = 2 Then
                        _mInsObj = New INSERTTabele._MojInsObj _
                    (_oTxtK._sDataField, _oTxtK._Vsebina, INSERTTabele.TipOvejci.Brez)
                        _clArray.Add(_mInsObj)
                    Else
                        _mInsObj = New INSERTTabele._MojInsObj _
                        (_oTxtK._sDataField, _oTxtK._Vsebina, INSERTTabele.TipOvejci.Niz)
                        _clArray.Add(_mInsObj)
                    End If
                End If
            End If
        Next
        Return _clArray
    End Function

#Region "_St_za_izr"
    ''' <summary>
    ''' Removes the culture's grouping separator from the field value obtained through _VAR, and the
    ''' result is converted to Double on return.
    ''' </summary>
    Function _St_za_izr(ByVal _sPOLJE As String, ByRef _objFrm As Form) As Double
        Dim _Decimal As String
        Dim _Vred As String

        ' Formatting 10000 with a grouping pattern puts the group separator at the third
        ' character, for example "." in "10.000,00".
        _Decimal = Mid$(Format$(10000, "###,##0.00"), 3, 1)
        _Vred = _VAR(_sPOLJE, _objFrm, Nothing)
        Return Replace(_Vred, _Decimal, "")
    End Function
#End Region

    ''' <summary>
    ''' Returns the last day of the month as "dd.MM.yy". For example, month 4 gives "30.04."
    ''' followed by the last two digits of leto. A month outside 1 to 12 matches no case, so the
    ''' function returns Nothing.
    ''' </summary>
    Function _Konec_meseca(ByVal mesec As Integer, ByVal leto As Integer) As String

        Select Case mesec
            Case 1, 3, 5, 7, 8, 10, 12
                _Konec_meseca = "31." & Format(mesec, "00") & "." & Right(leto, 2)
            Case 2
                ' Any year divisible by 4 gives February 29 days.
                If (leto Mod 4 = 0) Then
                    _Konec_meseca = "29." & Format(mesec, "00") & "." & Right(leto, 2)
                Else
                    _Konec_meseca = "28." & Format(mesec, "00") & "." & Right(leto, 2)
                End If
            Case 4, 6, 9, 11
                _Konec_meseca = "30." & Format(mesec, "00") & "." & Right(leto, 2)
        End Select
        Return _Konec_meseca
    End Function
    ''' <summary>
    ''' Returns the upper-case month name for 1 to 12. Any other number returns Nothing.
    ''' </summary>
    Public Function Ime_meseca(ByVal mesec As Integer) As String
        Select Case mesec
            Case 1
                Ime_meseca = "JANUAR"
            Case 2
                Ime_meseca = "FEBRUAR"
            Case 3
                Ime_meseca = "MAREC"
            Case 4
                Ime_meseca = "APRIL"
            Case 5
                Ime_meseca = "MAJ"
            Case 6
                Ime_meseca = "JUNIJ"
            Case 7
                Ime_meseca = "JULIJ"
            Case 8
                Ime_meseca = "AVGUST"
            Case 9
                Ime_meseca = "SEPTEMBER"
            Case 10
                Ime_meseca = "OKTOBER"
            Case 11
                Ime_meseca = "NOVEMBER"
            Case 12
                Ime_meseca = "DECEMBER"
        End Select
        Return Ime_meseca
    End Function

End Module
#End Region
