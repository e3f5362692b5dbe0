''' <summary>
''' Maintenance of a code list. Table _sTabeladic of "P" is in the grid (columns from the dictionary's
''' F3_Stolpec rows), above it the fields (F4_Polje), below it the buttons (F4_Button) of the dictionary
''' table of the same name; the F4_Forma row gives the caption, the size and, in DATAFIELD, the column
''' of the parent code. A click on a row loads it into the fields; "Shrani" adds or updates it, "Briši"
''' deletes it, "Nov" clears the fields to the values the caller set before showing the form, all by
''' the key column _sVrniKey, which must be among the fields. The caller sets the public fields, calls
''' _Azuriraj (and may set fields) and shows the form; a button sets Tag to its caption.
''' </summary>
Public Class SifrantF4
    Public _sTabeladic As String = ""           ' the code list's table in "P" and the dictionary table of the same name in "D"
    Public _sVrniKey As String = ""             ' the key column of the code list's table
    Public _sNadrejenaSifra As String = ""      ' the parent code: limits the rows and is written into the parent code's column
    Public _bVrni As Boolean = False            ' True: a double-click or Enter on a row picks it
    Public _bUporTab As Boolean = False         ' the fields are on tabs (F4_TabControl rows)
    Public _objKljuc As Object = Nothing        ' before showing, the key of the row to go to; after a pick (Tag "Izberi"), the picked key

    Private _sNadrejenoPolje As String = ""     ' the parent code's column (DATAFIELD of the F4_Forma row)
    Private _objF4DT As New DataTable           ' the code list's rows in the grid
    Private _objShemaDT As New DataTable        ' the columns of the code list's table, for the parameters' types
    Private _objZacetne As New Dictionary(Of String, Object)   ' the fields' values when the form is shown: a new row's start values

    ''' <summary>
    ''' Builds the form from the dictionary _sTabeladic and loads the code list's rows.
    ''' </summary>
    Public Sub _Azuriraj()
        Try
            Using objHda As New HDABase("D", 120)
                objHda._sSQL = "SELECT * FROM " & _sTabeladic & " WHERE tip='F4_Forma'"
                objHda._FillDataReader()
                If objHda._objDataReader.Read() Then
                    Me.Size = New Size(objHda._objDataReader("Width"), objHda._objDataReader("Height"))
                    Me.Text = objHda._objDataReader("opis").ToString
                    _sNadrejenoPolje = objHda._objDataReader("datafield").ToString
                End If
            End Using

            _Nalozi_HiText("F4_Polje", _sTabeladic, Me, _bUporTab, Nothing, _objPanelZgornji, Nothing)
            _Pocisti_Hitext(Me)
            ' the upper panel is as high as its fields (with tabs, and the tabs' header)
            Dim nVisina As Integer = 0
            For Each objPolje As Control In _objPanelZgornji.Controls.Find("HiText", True)
                nVisina = Math.Max(nVisina, objPolje.Bottom)
            Next
            _objPanelZgornji.Height = nVisina + IIf(_bUporTab, 45, 10)

            _Nalozi_Command("F4_Button", _sTabeladic, Me, Nothing, _objPanelSpodnji)
            For Each objGumb As Control In _objPanelSpodnji.Controls.Find("Button", True)
                AddHandler objGumb.Click, AddressOf _MojButton_Click
            Next

            Using objHda As New HDABase("P", 120)
                objHda._sSQL = "SELECT * FROM " & _sTabeladic & " WHERE 1=2"
                objHda._FillDataTable(_objShemaDT)
            End Using
            NaloziSeznam()
            _NaloziDataGridView("F3_Stolpec", _sTabeladic, _objDGV1, _objF4DT, _objBindingSource, Nothing, "")
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' The code list's rows into the grid, by key; with a parent code only its own.
    ''' </summary>
    Private Sub NaloziSeznam()
        Dim sSel As String = _VrniSqlSelectFormatDataGrid("F3_Stolpec", _sTabeladic, Nothing)
        If sSel = "" Then sSel = "*"
        _objF4DT.Clear()
        Using objHda As New HDABase("P", 120)
            objHda._sSQL = "SELECT " & sSel & " FROM " & _sTabeladic & IIf(ImaNadrejeno(), " WHERE " & _sNadrejenoPolje & "=@NADSIFRA", "") & " ORDER BY " & _sVrniKey
            objHda._OpenConnection()
            objHda._InitializeCommand()
            If ImaNadrejeno() Then DodajParameter(objHda, "@NADSIFRA", _sNadrejenoPolje, _sNadrejenaSifra)
            objHda._InitializeDataAdapter()
            objHda._objDataAdap.Fill(_objF4DT)
        End Using
    End Sub

    ''' <summary>
    ''' The form is opened for a parent code: its rows are those with the parent code in the parent's
    ''' column.
    ''' </summary>
    Private Function ImaNadrejeno() As Boolean
        Return _sNadrejenaSifra <> "" And _sNadrejenoPolje <> ""
    End Function

    ''' <summary>
    ''' Adds a parameter of the type of the code list's column; an empty number or date is NULL, an
    ''' empty logical False.
    ''' </summary>
    Private Sub DodajParameter(ByVal objHda As HDABase, ByVal sIme As String, ByVal sStolpec As String, ByVal objVrednost As Object)
        Dim sVrednost As String = JeNul(objVrednost, "").ToString
        Select Case _objShemaDT.Columns(sStolpec).DataType.Name
            Case "Byte", "Int16", "Int32", "Int64"
                If sVrednost = "" Then objHda._AddParameter(sIme, "BIGINT", -1, DBNull.Value) Else objHda._AddParameter(sIme, "BIGINT", -1, CLng(objVrednost))
            Case "Single", "Double", "Decimal"
                If sVrednost = "" Then objHda._AddParameter(sIme, "DOUBLE", -1, DBNull.Value) Else objHda._AddParameter(sIme, "DOUBLE", -1, CDbl(objVrednost))
            Case "DateTime"
                If sVrednost = "" Then objHda._AddParameter(sIme, "SMALLDATE", -1, DBNull.Value) Else objHda._AddParameter(sIme, "SMALLDATE", -1, CDate(objVrednost))
            Case "Boolean"
                objHda._AddParameter(sIme, "LOGICAL", -1, sVrednost <> "" AndAlso CBool(objVrednost))
            Case Else
                objHda._AddParameter(sIme, "VARCHAR", -1, sVrednost)
        End Select
    End Sub

    ''' <summary>
    ''' The form's fields that are columns of the code list's table.
    ''' </summary>
    Private Function VrniPolja() As List(Of HiText)
        Dim aPolja As New List(Of HiText)
        For Each objPolje As HiText In Me.Controls.Find("HiText", True)
            If objPolje._sDataField <> "" AndAlso _objShemaDT.Columns.Contains(objPolje._sDataField) Then aPolja.Add(objPolje)
        Next
        Return aPolja
    End Function

    ''' <summary>
    ''' Moves the grid to the row with the key and loads the row into the fields.
    ''' </summary>
    Private Sub Postavi(ByVal objKljuc As Object)
        For i As Integer = 0 To _objBindingSource.Count - 1
            If _objBindingSource(i)(_sVrniKey).ToString = objKljuc.ToString Then
                _objBindingSource.Position = i
                Exit For
            End If
        Next
        Using objHda As New HDABase("P", 120)
            objHda._sSQL = "SELECT * FROM " & _sTabeladic & " WHERE " & _sVrniKey & "=@KLJUC"
            objHda._OpenConnection()
            objHda._InitializeCommand()
            DodajParameter(objHda, "@KLJUC", _sVrniKey, objKljuc)
            objHda._FillDataReaderAdd()
            If objHda._objDataReader.Read() Then
                For Each objPolje As HiText In VrniPolja()
                    _VAR(objPolje._sDataField, Me, JeNul(objHda._objDataReader(objPolje._sDataField), ""))
                Next
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Adds the row when its key is not in the table yet, otherwise updates it. An empty key (a numeric
    ''' one also 0) gets the number one above the highest; with a parent code, so does the key of another
    ''' parent's row, which stays as it is.
    ''' </summary>
    Private Sub Shrani()
        Dim objKljuc As Object = JeNul(_VAR(_sVrniKey, Me), "")
        Dim bNova As Boolean
        Dim oVrednosti As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Dim sStolpci As New List(Of String)
        Dim sParametri As New List(Of String)
        Try
            Using objHda As New HDABase("P", 120)
                If ImaNadrejeno() And objKljuc.ToString.Trim <> "" Then
                    objHda._sSQL = "SELECT COUNT(*) FROM " & _sTabeladic & " WHERE " & _sVrniKey & "=@KLJUC AND " & _sNadrejenoPolje & "<>@NADSIFRA"
                    objHda._OpenConnection()
                    objHda._InitializeCommand()
                    DodajParameter(objHda, "@KLJUC", _sVrniKey, objKljuc)
                    DodajParameter(objHda, "@NADSIFRA", _sNadrejenoPolje, _sNadrejenaSifra)
                    If objHda._cobjComm.ExecuteScalar() > 0 Then objKljuc = ""
                End If
                If objKljuc.ToString.Trim = "" Or (_objShemaDT.Columns(_sVrniKey).DataType IsNot GetType(String) And Val(objKljuc.ToString) = 0) Then
                    objHda._sSQL = "SELECT MAX(" & _sVrniKey & ") FROM " & _sTabeladic
                    objKljuc = Val(JeNul(objHda._Izvedi_Sql(), 0).ToString) + 1
                    _VAR(_sVrniKey, Me, objKljuc)
                End If
                objHda._sSQL = "SELECT COUNT(*) FROM " & _sTabeladic & " WHERE " & _sVrniKey & "=@KLJUC"
                objHda._OpenConnection()
                objHda._InitializeCommand()
                DodajParameter(objHda, "@KLJUC", _sVrniKey, objKljuc)
                bNova = objHda._cobjComm.ExecuteScalar() = 0
            End Using

            For Each objPolje As HiText In VrniPolja()
                oVrednosti(objPolje._sDataField) = objPolje._Vsebina
            Next
            If ImaNadrejeno() Then oVrednosti(_sNadrejenoPolje) = _sNadrejenaSifra

            Using objHda As New HDABase("P", 120)
                For Each sStolpec As String In oVrednosti.Keys
                    sStolpci.Add(IIf(bNova, sStolpec, sStolpec & "=@P" & sStolpci.Count))
                    sParametri.Add("@P" & sParametri.Count)
                Next
                If bNova Then
                    objHda._sSQL = "INSERT INTO " & _sTabeladic & " (" & String.Join(", ", sStolpci) & ") VALUES (" & String.Join(", ", sParametri) & ")"
                Else
                    objHda._sSQL = "UPDATE " & _sTabeladic & " SET " & String.Join(", ", sStolpci) & " WHERE " & _sVrniKey & "=@KLJUC"
                End If
                objHda._OpenConnection()
                objHda._InitializeCommand()
                For Each objVrednost As KeyValuePair(Of String, Object) In oVrednosti
                    DodajParameter(objHda, "@P" & objHda._cobjComm.Parameters.Count, objVrednost.Key, objVrednost.Value)
                Next
                If Not bNova Then DodajParameter(objHda, "@KLJUC", _sVrniKey, objKljuc)
                objHda._cobjComm.ExecuteNonQuery()
            End Using

            NaloziSeznam()
            Postavi(objKljuc)
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.ToString, False)
            _MojMsg(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row with the key of the fields, once the user confirms; with a parent code only
    ''' when the row is the parent's.
    ''' </summary>
    Private Sub Brisi()
        Dim objKljuc As Object = JeNul(_VAR(_sVrniKey, Me), "")
        If objKljuc.ToString.Trim = "" Then Exit Sub
        If _MojMsg("Brišem vrstico " & objKljuc.ToString & "?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, objKljuc.ToString, "") <> DialogResult.Yes Then Exit Sub
        Try
            Using objHda As New HDABase("P", 120)
                objHda._sSQL = "DELETE FROM " & _sTabeladic & " WHERE " & _sVrniKey & "=@KLJUC" & IIf(ImaNadrejeno(), " AND " & _sNadrejenoPolje & "=@NADSIFRA", "")
                objHda._OpenConnection()
                objHda._InitializeCommand()
                DodajParameter(objHda, "@KLJUC", _sVrniKey, objKljuc)
                If ImaNadrejeno() Then DodajParameter(objHda, "@NADSIFRA", _sNadrejenoPolje, _sNadrejenaSifra)
                objHda._cobjComm.ExecuteNonQuery()
            End Using
            NaloziSeznam()
            _Pocisti_Hitext(Me)
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.ToString, False)
            _MojMsg(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Picks the current row: its key into _objKljuc, Tag "Izberi", and the form hides.
    ''' </summary>
    Private Sub Izberi()
        If _objBindingSource.Current Is Nothing Then Exit Sub
        _objKljuc = _objBindingSource.Current(_sVrniKey)
        Me.Tag = "Izberi"
        Me.Hide()
    End Sub

    Public Sub _MojButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Tag = Replace(sender.text, "&", "")
        Select Case Replace(sender.text, "&", "").ToUpper
            Case "NOV"
                _Pocisti_Hitext(Me)
                For Each objZacetna As KeyValuePair(Of String, Object) In _objZacetne
                    _VAR(objZacetna.Key, Me, objZacetna.Value)
                Next
            Case "SHRANI"
                Shrani()
            Case "BRIŠI"
                Brisi()
            Case "IZBERI"
                Izberi()
            Case Else
                Me.Hide()
        End Select
    End Sub

    Private Sub SifrantF4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        For Each objPolje As HiText In VrniPolja()
            _objZacetne(objPolje._sDataField) = objPolje._Vsebina
        Next
        If JeNul(_objKljuc, "").ToString <> "" Then Postavi(_objKljuc)
    End Sub

    Private Sub SifrantF4_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' A dialog ended with Hide also gets a DialogResult: after a bare Hide, Mono leaves the caller's
        ' form disabled.
        If Not Me.Visible And Me.Modal Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub SifrantF4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Tag = "Prekini"
            Me.Hide()
        End If
    End Sub

    Private Sub _objDGV1_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _objDGV1.CellClick
        If _objBindingSource.Current IsNot Nothing Then Postavi(_objBindingSource.Current(_sVrniKey))
    End Sub

    Private Sub _objDGV1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _objDGV1.KeyUp
        ' Only a key that moves in the grid loads its row: Tab from the last field also ends here.
        Select Case e.KeyCode
            Case Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                If _objBindingSource.Current IsNot Nothing Then Postavi(_objBindingSource.Current(_sVrniKey))
        End Select
    End Sub

    Private Sub _objDGV1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _objDGV1.CellDoubleClick
        If _bVrni Then Izberi()
    End Sub

    Private Sub _objDGV1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _objDGV1.KeyDown
        If e.KeyCode = Keys.Enter And _bVrni Then
            Izberi()
            e.SuppressKeyPress = True
        End If
    End Sub
End Class
