Imports System.Globalization

Partial Module mDic

#Region "HiText polja"

    ''' <summary>
    ''' Every HiText in the control tree of _objForma, in control order. Anything that is not a
    ''' control has none.
    ''' </summary>
    Private Function _VrniVseHiText(ByVal _objForma As Object) As List(Of HiText)
        Dim _aPolja As New List(Of HiText)
        If TypeOf _objForma Is Control Then _ZberiHiText(_objForma, _aPolja)
        Return _aPolja
    End Function

    Private Sub _ZberiHiText(ByVal _objKontrola As Control, ByVal _aPolja As List(Of HiText))
        For Each _objOtrok As Control In _objKontrola.Controls
            If TypeOf _objOtrok Is HiText Then
                _aPolja.Add(_objOtrok)
            Else
                _ZberiHiText(_objOtrok, _aPolja)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the field whose _sDataField is _sPolje (any case), or sets it first when a value is
    ''' given. Nothing when the form has no such field.
    ''' </summary>
    Public Function _VAR(ByVal _sPolje As String, ByVal _objForma As Object, Optional ByVal _objVrednost As Object = Nothing) As Object
        Dim _objPolje As HiText = _VrniHitext(_sPolje, _objForma)
        If _objPolje Is Nothing Then Return Nothing
        If _objVrednost IsNot Nothing Then _objPolje._Vsebina = _objVrednost
        Return _objPolje._Vsebina
    End Function

    ''' <summary>
    ''' The first field whose _sDataField is _sDataField (any case), or Nothing.
    ''' </summary>
    Public Function _VrniHitext(ByVal _sDataField As String, ByVal _objForma As Object) As HiText
        For Each _objPolje As HiText In _VrniVseHiText(_objForma)
            If String.Compare(_objPolje._sDataField, _sDataField, True) = 0 Then Return _objPolje
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The field with _Index _nIndex, or Nothing.
    ''' </summary>
    Public Function _Vrni_IndexHItext(ByVal _nIndex As Integer, ByVal _objForma As Object) As HiText
        For Each _objPolje As HiText In _VrniVseHiText(_objForma)
            If _objPolje._Index = _nIndex Then Return _objPolje
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Puts every field back to its _Init: "DATE" today, "TIME" the time now, a number field its
    ''' number, otherwise the text. A start value with "&lt;/HiText;n" takes the content of field n
    ''' once the others are reset. Code descriptions and looked-up rows are cleared.
    ''' </summary>
    Public Sub _Pocisti_Hitext(ByVal _objForma As Object)
        Dim _aPolja As List(Of HiText) = _VrniVseHiText(_objForma)
        Dim _aSklici As New List(Of HiText)
        Try
            For Each _objPolje As HiText In _aPolja
                Dim _sInit As String = _objPolje._Init & ""
                If InStr(_sInit, "</HiText;") <> 0 Then
                    _aSklici.Add(_objPolje)
                ElseIf _sInit.ToUpper = "DATE" Then
                    _objPolje._Vsebina = Now.Date
                ElseIf _sInit.ToUpper = "TIME" Then
                    _objPolje._Vsebina = FormatDateTime(Now, DateFormat.ShortTime)
                ElseIf _objPolje._JeStevilka And IsNumeric(_sInit) Then
                    _objPolje._Vsebina = CDbl(_sInit)
                Else
                    _objPolje._Vsebina = _sInit
                End If
                _objPolje._objSifDT = Nothing
                _objPolje._OpisSifre = IIf(_objPolje._VrniOpis.ToUpper = "XKEY", "NOV", "")
            Next

            ' Higher numbers first, so "</HiText;1" does not take the start of "</HiText;12".
            Dim _aPoIndeksu As New List(Of HiText)(_aPolja)
            _aPoIndeksu.Sort(AddressOf _PrimerjajIndeks)
            For Each _objPolje As HiText In _aSklici
                Dim _sVrednost As String = _objPolje._Init
                For _i As Integer = _aPoIndeksu.Count - 1 To 0 Step -1
                    _sVrednost = Replace(_sVrednost, "</HiText;" & _aPoIndeksu(_i)._Index, _aPoIndeksu(_i)._Vsebina)
                Next
                _objPolje._Vsebina = _sVrednost
            Next
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>Orders fields by their _Index (the order of their dictionary rows).</summary>
    Public Function _PrimerjajIndeks(ByVal _objPrvo As HiText, ByVal _objDrugo As HiText) As Integer
        Return _objPrvo._Index.CompareTo(_objDrugo._Index)
    End Function

    ''' <summary>
    ''' Whether the _nIndex-th check box named _sIme (as _Nalozi_Check names them) is ticked; False
    ''' when there is none.
    ''' </summary>
    Public Function _VrniVred_ChekBox(ByVal _nIndex As Integer, ByVal _sIme As String, ByVal _objForma As Object) As Boolean
        Dim _aKontrole() As Control
        If Not TypeOf _objForma Is Control Then Return False
        _aKontrole = CType(_objForma, Control).Controls.Find(_sIme, True)
        If _nIndex < 0 Or _nIndex >= _aKontrole.Length Then Return False
        If Not TypeOf _aKontrole(_nIndex) Is CheckBox Then Return False
        Return CType(_aKontrole(_nIndex), CheckBox).Checked
    End Function

#End Region

#Region "Slovar"

    ''' <summary>
    ''' The rows of dictionary table _sTabela with TIP _sTip, in ZAPST order.
    ''' </summary>
    Private Function _VrniVrsticeDic(ByVal _sTabela As String, ByVal _sTip As String) As DataTable
        Dim _dt As New DataTable
        Using _o As New HDABase("D", 120)
            _o._sSQL = "SELECT * FROM " & Trim(_sTabela) & " WHERE TIP=@sTip ORDER BY ZAPST"
            _o._OpenConnection()
            _o._InitializeCommand()
            _o._AddParameter("@sTip", "NVARCHAR", -1, Trim(_sTip))
            _o._InitializeDataAdapter()
            _o._objDataAdap.Fill(_dt)
        End Using
        Return _dt
    End Function

    ''' <summary>
    ''' Like _Nalozi_Option, with check boxes: the row for _sTipFr gives the group's title and
    ''' position, and the rows for _sTip give its boxes. Each box is named _sTip (mDic._Skupni_pogoj
    ''' and _VrniVred_ChekBox find them by it) and its Tag holds "FORMULA:DATAFIELD". With no group
    ''' row, nothing is added.
    ''' </summary>
    Public Sub _Nalozi_Check(ByVal _sTip As String, ByVal _sTabela As String, _
                                ByVal _objForma As Form, Optional ByVal _sTipFr As String = "", _
                                Optional ByRef _objPanel As Panel = Nothing)
        Dim _iTopSkupinaGlobal As Integer
        Dim _arrRow() As DataRow
        Dim _iMaxSirina As Integer
        Dim _iTopSkupina As Integer
        Dim _iLeftSkupina As Integer
        Dim _dt As DataTable = Nothing
        Dim _objSkupina As GroupBox
        Dim _objCheck As CheckBox

        Try
            _dt = _VrniVrsticeDic(_sTabela, _sTipFr)
            _arrRow = _dt.Select()

            If UBound(_arrRow) >= 0 Then
                _objSkupina = New GroupBox

                ' LEFT or top of 0 falls back to 50 and 13, as for the option groups.
                If _arrRow(0)("LEFT") = 0 Then _iLeftSkupina = 50 Else _iLeftSkupina = _arrRow(0)("LEFT")
                If _arrRow(0)("top") = 0 Then _iTopSkupina = 13 Else _iTopSkupina = _arrRow(0)("top")

                _objSkupina.Location = New Point(_iLeftSkupina, _iTopSkupina)
                _objSkupina.Font = New Font("Arial", 9, FontStyle.Bold, GraphicsUnit.Point, CType(238, Byte))
                _objSkupina.Name = "GroupBox"
                If _objPanel IsNot Nothing Then _objSkupina.TabIndex = _objPanel.Controls.Count + 1 Else _objSkupina.TabIndex = _objForma.Controls.Count + 1
                _objSkupina.TabStop = False
                _objSkupina.Text = _arrRow(0)("oPIS").ToString

                _dt.Dispose()
                _dt = _VrniVrsticeDic(_sTabela, _sTip)
                _arrRow = _dt.Select()

                _iMaxSirina = 0
                For m As Integer = 0 To UBound(_arrRow)
                    _objCheck = New CheckBox
                    _objCheck.AutoSize = True
                    _objCheck.Text = _arrRow(m)("oPIS").ToString
                    _objCheck.Checked = (_arrRow(m)("defaultvrednost").ToString <> "")

                    ' Boxes without a top are stacked 20 px apart from 15; an explicit top uses the
                    ' same grid (top 3 gives 55) and may give its own left.
                    If _arrRow(m)("top").ToString = "" OrElse _arrRow(m)("top") = 0 Then
                        _iTopSkupina = 20 * m + 15
                        _iLeftSkupina = 22
                        _iTopSkupinaGlobal += 25
                    Else
                        _iTopSkupina = (_arrRow(m)("top") - 1) * 20 + 15
                        If _arrRow(m)("left").ToString <> "" AndAlso _arrRow(m)("left") <> 0 Then _iLeftSkupina = _arrRow(m)("left") Else _iLeftSkupina = 22
                    End If

                    _objCheck.Location = New Point(_iLeftSkupina, _iTopSkupina)
                    _objCheck.Name = _sTip
                    _objCheck.Tag = _arrRow(m)("formula").ToString.ToUpper & ":" & _arrRow(m)("DATAFIELD").ToString
                    _objCheck.TabIndex = m + 1
                    _objCheck.TabStop = True
                    _objCheck.UseVisualStyleBackColor = True

                    ' Width is estimated at 8 px per character, plus the box.
                    If _iMaxSirina < _iLeftSkupina + _objCheck.Text.Length * 8 + 25 Then _iMaxSirina = _iLeftSkupina + _objCheck.Text.Length * 8 + 25

                    _objSkupina.Controls.Add(_objCheck)
                Next m

                If UBound(_arrRow) < 2 Then _iTopSkupinaGlobal += 10
                ' Boxes placed by their own top need the group to reach below the lowest one.
                If _iTopSkupinaGlobal < _iTopSkupina + 30 Then _iTopSkupinaGlobal = _iTopSkupina + 30
                _objSkupina.Height = _iTopSkupinaGlobal
                If _iMaxSirina < _objSkupina.Text.Length * 8 Then _iMaxSirina = _objSkupina.Text.Length * 8
                _objSkupina.Width = _iMaxSirina

                If _objPanel IsNot Nothing Then _objPanel.Controls.Add(_objSkupina) Else _objForma.Controls.Add(_objSkupina)
            End If

        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            _arrRow = Nothing
            _objSkupina = Nothing
            _objCheck = Nothing
            If _dt IsNot Nothing Then _dt.Dispose()
            _dt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The column list of a SELECT from the dictionary rows of type _sTip (ZAPST order), "" when
    ''' there are none. A row with a formula gives "(formula) AS [DataField]". When _aDGVC is
    ''' given, it gets one _cDBGStolpecALL per row, in the same order.
    ''' </summary>
    Public Function _VrniSqlSelectFormatDataGrid(ByVal _sTip As String, ByVal _sTabelaDic As String, ByVal _aDGVC As ArrayList) As String
        Dim _sSelect As String = ""
        Dim _dt As DataTable = Nothing
        Try
            _dt = _VrniVrsticeDic(_sTabelaDic, _sTip)
            For Each _objVrstica As DataRow In _dt.Rows
                If _aDGVC IsNot Nothing Then
                    Dim _objStolpec As New _cDBGStolpecALL
                    _objStolpec._sDataField = _objVrstica("datafield").ToString
                    _objStolpec._nPoravnava = JeNul(_objVrstica("alignment"), 0)
                    _objStolpec._nSirina = JeNul(_objVrstica("width"), 0)
                    _objStolpec._sImeStolpca = _objVrstica("opis").ToString
                    _objStolpec._sNumberFormat = _objVrstica("numberformat").ToString
                    ' A NASTDOLZINA setting gives the code length; otherwise MAXDOLZINA does.
                    If _objVrstica("NASTDOLZINA").ToString <> "" Then
                        _objStolpec._nMaxDolzina = _VARGLOB(_objVrstica("NASTDOLZINA").ToString, "N", Nothing, False, Nothing)
                    Else
                        _objStolpec._nMaxDolzina = JeNul(_objVrstica("MAXDOLZINA"), 0)
                    End If
                    _aDGVC.Add(_objStolpec)
                End If

                If _sSelect <> "" Then _sSelect &= ", "
                If _objVrstica("formula").ToString <> "" Then
                    _sSelect &= "(" & _objVrstica("formula").ToString & ") AS [" & _objVrstica("datafield").ToString & "]"
                Else
                    _sSelect &= _objVrstica("datafield").ToString
                End If
            Next
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            If _dt IsNot Nothing Then _dt.Dispose()
        End Try
        Return _sSelect
    End Function

    ''' <summary>
    ''' Binds _objDT through _objBS to the grid. When the dictionary has rows of type _sTip, the
    ''' grid shows those columns in their order, with caption, width, right alignment for 1 and
    ''' number format; a width of 0 keeps the column hidden but bound. Without such rows every
    ''' column of the table is shown.
    ''' </summary>
    Public Sub _NaloziDataGridView(ByVal _sTip As String, ByVal _sTabelaDic As String, ByVal _objDGV As DataGridView, _
                                   ByVal _objDT As DataTable, ByVal _objBS As BindingSource, ByVal _objDodatno As Object, ByVal _sDodatno As String)
        Dim _aDGVC As New ArrayList
        Dim _objStolpec As DataGridViewColumn
        Try
            _VrniSqlSelectFormatDataGrid(_sTip, _sTabelaDic, _aDGVC)

            _objBS.DataSource = _objDT
            _objDGV.ReadOnly = True
            _objDGV.AllowUserToAddRows = False
            _objDGV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            _objDGV.AutoGenerateColumns = (_aDGVC.Count = 0)
            If _aDGVC.Count > 0 Then
                _objDGV.Columns.Clear()
                For Each _objOpis As _cDBGStolpecALL In _aDGVC
                    If _objDT.Columns.Contains(_objOpis._sDataField) Then
                        If _objDT.Columns(_objOpis._sDataField).DataType Is GetType(Boolean) Then
                            _objStolpec = New DataGridViewCheckBoxColumn
                        Else
                            _objStolpec = New DataGridViewTextBoxColumn
                        End If
                        _objStolpec.Name = _objOpis._sDataField
                        _objStolpec.DataPropertyName = _objOpis._sDataField
                        _objStolpec.HeaderText = _objOpis._sImeStolpca
                        If _objOpis._nSirina > 0 Then _objStolpec.Width = _objOpis._nSirina Else _objStolpec.Visible = False
                        If _objOpis._nPoravnava = 1 Then _objStolpec.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        If _objOpis._sNumberFormat <> "" Then _objStolpec.DefaultCellStyle.Format = _objOpis._sNumberFormat
                        _objDGV.Columns.Add(_objStolpec)
                    End If
                Next
            End If
            _objDGV.DataSource = _objBS
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

#End Region

#Region "Vrednosti"

    ''' <summary>
    ''' Whether _objDT has a column _sPolje (any case).
    ''' </summary>
    Public Function _JePoljeDT(ByVal _sPolje As String, ByVal _objDT As DataTable) As Boolean
        If _objDT Is Nothing Then Return False
        Return _objDT.Columns.Contains(_sPolje)
    End Function

    ''' <summary>
    ''' A complete SQL date literal, quotes included: 'yyyy-MM-dd', with " HH:mm:ss" when the value
    ''' has a time of day. Text is read in the current culture; what is no date gives NULL.
    ''' </summary>
    Public Function _PretvoriV_SQLDatum(ByVal _objVrednost As Object) As String
        Dim _dDatum As Date
        If _objVrednost Is Nothing OrElse IsDBNull(_objVrednost) OrElse Not IsDate(_objVrednost) Then Return "NULL"
        _dDatum = CDate(_objVrednost)
        If _dDatum.TimeOfDay = TimeSpan.Zero Then Return "'" & _dDatum.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & "'"
        Return "'" & _dDatum.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
    End Function

    ''' <summary>
    ''' A number as an SQL literal with a "." decimal point; text is read in the current culture
    ''' (group separators allowed). What is no number gives NULL.
    ''' </summary>
    Public Function _PretvoriV_SQLDbl(ByVal _objVrednost As Object) As String
        If _objVrednost Is Nothing OrElse IsDBNull(_objVrednost) OrElse Not IsNumeric(_objVrednost) Then Return "NULL"
        Return CDec(_objVrednost).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' A truth value as the SQL bit literal 1 or 0.
    ''' </summary>
    Public Function _PretvoriV_SQLBool(ByVal _objVrednost As Object) As String
        If CBool(JeNul(_objVrednost, False)) Then Return "1"
        Return "0"
    End Function

    ''' <summary>
    ''' Rounds to _nDecimalk places, halves away from zero (2.345 to 2 places gives 2.35).
    ''' </summary>
    Public Function _myRound(ByVal _objVrednost As Object, ByVal _nDecimalk As Integer) As Double
        Return Math.Round(CDbl(_objVrednost), _nDecimalk, MidpointRounding.AwayFromZero)
    End Function

    Public Function _MyYear(ByVal _dDatum As Date) As Integer
        Return _dDatum.Year
    End Function

#End Region

End Module
