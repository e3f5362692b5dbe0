Imports Microsoft.Office.Interop

Imports Microsoft.Office.Interop.Outlook
''' <summary>
''' Form that lists the mails of the documents' mail folder and, in a second grid, documents read
''' from the database through a SQL statement that is rebuilt from the search box, filters and the
''' grid's sort column. Its buttons hide the form and leave the chosen action in Tag.
''' </summary>
Public Class EPostaInbox
    ''' <summary>
    ''' Table that _NapolniDokumente clears and refills in place on every requery, so whatever is
    ''' bound to it sees new rows without being rebound.
    ''' </summary>
    Public _objDokumentDT As New DataTable
    ''' <summary>
    ''' Must hold a SELECT before the first requery. Each requery cuts it at its WHERE or ORDER
    ''' part, appends new criteria, and stores the whole statement back here.
    ''' </summary>
    Public _sLastSql As String
    ''' <summary>
    ''' Tie-breaker column added to every ORDER BY, unless the sort column is this one (compared
    ''' case-insensitively). An empty value turns the tie-breaker off.
    ''' </summary>
    Public _sImeSifre As String = "Stevilka"
    ''' <summary>
    ''' Year filter. An empty value gives "1=1", otherwise "a.leto=" followed by this text. Only
    ''' numeric input from the year box replaces it.
    ''' </summary>
    Public _sLeto As String = ""
    ''' <summary>
    ''' Compared to obrenota as a quoted literal in every requery, so an empty unit matches only
    ''' rows whose obrenota is empty.
    ''' </summary>
    Public _sEnota As String = ""
    Private Sub EPostaInbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' One row per mail of the documents' mail folder: the hidden Body column holds the text
        ' _Prikazi_Body shows, ID the EntryID by which Delete finds the mail.
        Dim _objMapa As Outlook.MAPIFolder = ePosta._MapaDokumentov()
        ' When no folder is found, the inbox grid stays empty.
        If _objMapa Is Nothing Then Return
        For Each _objPredmet As Object In _objMapa.Items
            ' Meeting requests, reports and the other items that are no mail are not listed.
            If TypeOf _objPredmet Is Outlook.MailItem Then
                Dim _objPosta As Outlook.MailItem = _objPredmet
                ' Cells are in grid column order; the first and seventh cells are left empty.
                _objInBoxDGV.Rows.Add(Nothing, _objPosta.SenderName, _objPosta.Subject, _objPosta.ReceivedTime, _objPosta.To, _objPosta.Body, Nothing, _objPosta.EntryID)
            End If
        Next
    End Sub

    Private Sub _objInBoxDGV_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _objInBoxDGV.CellClick
        _Prikazi_Body()
    End Sub

    Private Sub _objInBoxDGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _objInBoxDGV.CellContentClick
        _Prikazi_Body()
    End Sub
    ''' <summary>
    ''' Copies the hidden BODY cell of the current row into the text box. Clicks and arrow keys all
    ''' come here.
    ''' </summary>
    Private Sub _Prikazi_Body()
        If Not _objInBoxDGV.CurrentRow Is Nothing Then
            _objBodyRTB.Text = _objInBoxDGV.CurrentRow.Cells("BODY").Value
        End If
    End Sub

    Private Sub _objInBoxDGV_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        _Prikazi_Body()
    End Sub

    Private Sub _GumbShrani_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _GumbShrani.Click
        ' The form is hidden, not closed, so the caller can still read Tag and the public fields
        ' after it returns.
        Me.Tag = "Prenesi v bazo"
        Me.Hide()
    End Sub


    Private Sub _GumbPrekini_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _GumbPrekini.Click
        Me.Tag = "Prekini"
        Me.Hide()
    End Sub

    Private Sub _objDokumentDGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub _objDokumentDGV_CellContentClick_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub TableLayoutPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub _objFilterComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _objFilterTXTBox_TextChanged(sender, e)
    End Sub

    Private Sub ToolStripLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub _objLetoKnjTextBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub _objFilterTXTBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub _objFilterTXTBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _NapolniDokumente()
    End Sub
    ''' <summary>
    ''' Requeries the document grid from the current sort column, search text, year, unit and filter
    ''' combo, then reloads _objDokumentDT through a stored procedure. The rows returned start at
    ''' the search value in the current sort direction.
    ''' </summary>
    Private Sub _NapolniDokumente()
        Dim _sSort, _sCriteria As String

        Dim _iSifra As Integer = 0
        Dim _bRelation As System.Windows.Forms.SortOrder
        Dim _sDuplicateRecords As String
        Dim _oValue As Object



        ' Without a sorted column there is no ORDER BY column to search on, so the user is warned
        ' and nothing is queried.
        If _objDokumentDGV.SortedColumn Is Nothing Then
            MsgBox("NAJPREJ SORTIRAJ STOLPEC", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "NAPAKA")
            Return
        End If


        ' Empty or non-numeric year text keeps the previous _sLeto.
        If _objLetoKnjTextBox.Text <> "" AndAlso IsNumeric(_objLetoKnjTextBox.Text) Then _sLeto = _objLetoKnjTextBox.Text
        If Not _objDokumentDGV.SortedColumn Is Nothing Then
            _sSort = _objDokumentDGV.SortedColumn.Name


            ' Grid column names are mapped to the query's qualified columns on aliases B and PR.
            ' Only the NAROCILO1 check ignores case; the others must match exactly.
            If UCase(_sSort) = "NAROCILO1" Then _sSort = "NAROCILO"
            If _sSort = "NAZIV1" Then _sSort = "B.NAZIV1"
            If _sSort = "NAZIV1PR" Then _sSort = "PR.NAZIV1"
            If _sSort = "NASLOV" Then _sSort = "B.NASLOV"
            If _sSort = "NASLOVPR" Then _sSort = "PR.NASLOV"
            If _sSort = "KRAJ" Then _sSort = "B.KRAJ"
            If _sSort = "KRAJPR" Then _sSort = "PR.KRAJ"
            If _objDokumentDGV.SortOrder = SortOrder.Ascending Then
                _bRelation = SortOrder.Ascending
            Else
                _bRelation = SortOrder.Descending
            End If


            Using _spBaza As New HDABase("P", 120)

                Try
                    If _iSifra <> 0 Then
                        _sDuplicateRecords = mDic._JeCifraSifra(ToolStripTextBox1.Text, _iSifra)
                    Else
                        _sDuplicateRecords = ToolStripTextBox1.Text
                    End If


                    ' Example: "SELECT ... FROM t a WHERE a.leto=2020 ORDER BY x" is cut at its
                    ' last WHERE, leaving "SELECT ... FROM t a ". The ORDER cut applies only when
                    ' no WHERE preceded it. That cut is case-insensitive, but the Contains checks
                    ' are not.
                    If _sLastSql.Contains("WHERE") Then _sLastSql = SplosneFinP._Left(_sLastSql, InStrRev(_sLastSql, "WHERE") - 1)
                    If _sLastSql.Contains("ORDER") Then _sLastSql = SplosneFinP._Left(_sLastSql, InStr(_sLastSql, "ORDER", CompareMethod.Text) - 1)
                    _sCriteria = " WHERE " + IIf(_sLeto = "", "1=1", "a.leto=" + _sLeto) + " and obrenota='" + _sEnota + "'"

                    If _sCriteria = "" Then
                        _sCriteria = " WHERE 1=1 "
                    End If
                    ' The first character of the combo text picks a fixed flag filter: 1 gives
                    ' prenosvknj=1, 2 gives prenosvknj=0, 3 gives jenalog=1. Any other text must
                    ' look like a column name (word parts joined by dots, e.g. a.naziv) to be used
                    ' in a LIKE '%text%' with quotes doubled.
                    If _objFilterTXTBox.Text <> "" And _objFilterComboBox1.Text <> "" Then
                        If SplosneFinP._Left(_objFilterComboBox1.Text, 1) = "1" Then
                            _sCriteria += " AND prenosvknj=1"
                        ElseIf SplosneFinP._Left(_objFilterComboBox1.Text, 1) = "2" Then
                            _sCriteria += " and prenosvknj=0"
                        ElseIf SplosneFinP._Left(_objFilterComboBox1.Text, 1) = "3" Then
                            _sCriteria += " and jenalog=1"
                        ElseIf System.Text.RegularExpressions.Regex.IsMatch(_objFilterComboBox1.Text, "^\w+(\.\w+)*$") Then
                            _sCriteria += " AND " + _objFilterComboBox1.Text + " like '%" + Replace(_objFilterTXTBox.Text, "'", "''") + "%' "
                        End If
                    Else
                        ' With the filter box or the combo empty, only the three flag codes apply.
                        If SplosneFinP._Left(_objFilterComboBox1.Text, 1) = "1" Then
                            _sCriteria += " AND prenosvknj=1"
                        ElseIf SplosneFinP._Left(_objFilterComboBox1.Text, 1) = "2" Then
                            _sCriteria += " and prenosvknj=0"
                        ElseIf SplosneFinP._Left(_objFilterComboBox1.Text, 1) = "3" Then
                            _sCriteria += " and jenalog=1"
                        End If

                    End If
                    ' The condition on the sort column depends on the column's value type. The
                    ' search text is parsed for that type, with a fallback when it does not parse.
                    Select Case _objDokumentDGV.SortedColumn.ValueType.Name
                        Case "String", "Memo"
                            ' Example: sorting NAZIV1 ascending with "Ko" gives " AND B.NAZIV1 >=
                            ' 'Ko' ORDER BY B.NAZIV1 ASC, Stevilka ASC".
                            _oValue = Replace(_sDuplicateRecords, "'", "''")
                            If _objDokumentDGV.SortOrder = SortOrder.Ascending Then
                                If _sSort.ToUpper = _sImeSifre.ToUpper Or _sImeSifre = "" Then
                                    _sCriteria &= " AND " + _sSort + " >= '" & _oValue & "' ORDER BY " & _sSort & " ASC"
                                Else
                                    _sCriteria &= " AND " + _sSort + " >= '" & _oValue & "' ORDER BY " & _sSort & " ASC, " & _sImeSifre & " ASC"
                                End If
                            Else
                                If _sSort.ToUpper = _sImeSifre.ToUpper Or _sImeSifre = "" Then
                                    ' In descending order an empty search adds no condition, so
                                    ' all rows are listed from the top.
                                    _sCriteria &= IIf(_oValue <> "", " AND " + _sSort + " <= '" & _oValue & "'", "") & " ORDER BY " & _sSort & " DESC"
                                Else
                                    _sCriteria &= IIf(_oValue <> "", " AND " + _sSort + " <= '" & _oValue & "'", "") & "  ORDER BY " & _sSort & " DESC, " & _sImeSifre & " DESC"
                                End If
                            End If
                        Case "Boolean"
                            ' Only "true" or "false" in any case parse. Any other text searches
                            ' from False.
                            If _sDuplicateRecords.ToUpper = "TRUE" Or _sDuplicateRecords.ToUpper = "FALSE" Then
                                _oValue = CType(_sDuplicateRecords, Boolean)
                            Else
                                _oValue = False
                            End If
                            If _objDokumentDGV.SortOrder = SortOrder.Ascending Then
                                _sCriteria += " AND " + _sSort + " >= " + mDic._PretvoriV_SQLBool(_oValue) + " ORDER BY " + _sSort + " ASC "
                                If _sImeSifre <> "" Then _sCriteria += ", " + _sImeSifre + " ASC"
                            Else
                                _sCriteria += " AND " + _sSort + " <= " + mDic._PretvoriV_SQLBool(_oValue) + " ORDER BY " + _sSort + " DESC"
                                If _sImeSifre <> "" Then _sCriteria += ", " + _sImeSifre + " DESC"
                            End If

                        Case "DateTime"
                            ' Text that is not a date falls back to January 3, 1900, the low end
                            ' of the date range searched.
                            _oValue = CDate(IIf(IsDate(_sDuplicateRecords), _sDuplicateRecords, #1/3/1900#))
                            If _objDokumentDGV.SortOrder = SortOrder.Ascending Then
                                _sCriteria += " AND " + _sSort + " >= " + mDic._PretvoriV_SQLDatum(_oValue) + " ORDER BY " + _sSort + " ASC "
                                If _sImeSifre <> "" Then _sCriteria += ", " + _sImeSifre + " ASC"
                            Else

                                _sCriteria += " AND " + _sSort + " <= " + mDic._PretvoriV_SQLDatum(_oValue) + " ORDER BY " + _sSort + " DESC "
                                If _sImeSifre <> "" Then _sCriteria += ", " + _sImeSifre + " DESC"
                            End If
                        Case Else
                            ' Non-numeric text is searched as 0.
                            _oValue = CDbl(IIf(IsNumeric(_sDuplicateRecords), _sDuplicateRecords, "0"))
                            If _objDokumentDGV.SortOrder = SortOrder.Ascending Then
                                _sCriteria += " AND " + _sSort + " >= " + mDic._PretvoriV_SQLDbl(_oValue) + " ORDER BY " + _sSort + " ASC"
                                If _sImeSifre <> "" Then _sCriteria += ", " + _sImeSifre + " ASC"
                            Else
                                _sCriteria += " AND " + _sSort + " <= " + mDic._PretvoriV_SQLDbl(_oValue) + " ORDER BY " + _sSort + " DESC"
                                If _sImeSifre <> "" Then _sCriteria += ", " + _sImeSifre + " DESC"
                            End If
                    End Select


                    _spBaza._sSQL = _sLastSql & _sCriteria

                    ' Kept so the next requery can strip this WHERE and ORDER part again.
                    _sLastSql = _spBaza._sSQL


                    ' Layout and list-change events are paused while the table is cleared and
                    ' filled. The grid is then redrawn once by ResetBindings instead of once per
                    ' row.
                    _objDokumentDGV.SuspendLayout()
                    _objDokumentBS.RaiseListChangedEvents = False
                    _objDokumentDT.Clear()
                    _spBaza._sSQL = "_spDTVrniRecords"
                    _spBaza._InitializeCommand()
                    ' The whole statement goes to _spDTVrniRecords as one VARCHAR(4000) parameter.
                    _spBaza._AddParameter("sSQL", "VARCHAR", 4000, _sLastSql)
                    _spBaza._FillDataTableParm(_objDokumentDT)
                    ' After a reload the current row moves to the first row, if there is one.
                    If _objDokumentBS.Count > 0 Then _objDokumentBS.Position = 0
                    _objDokumentBS.RaiseListChangedEvents = True
                    _objDokumentBS.ResetBindings(False)
                    _objDokumentDGV.ResumeLayout()

                Catch ex As System.Exception
                    ' Query errors are only shown; the grid keeps whatever the table holds.
                    MessageBox.Show(ex.Message, AppVars._gsUporabnik)
                End Try
            End Using
        End If

    End Sub

    Private Sub _objInBoxDGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _objInBoxDGV.KeyDown
        ' Arrow keys refresh the mail body. Delete removes the current mail from the mail program
        ' after the user confirms.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            _Prikazi_Body()
        ElseIf e.KeyCode = Keys.Delete Then
            Dim _objePosta As New EPostaInbox
            Dim _sFolder_Ime As String = "Narocila"
            Dim _sFolder_Path As String = "c:\"
            ' The second button is the default, so pressing Enter does not delete.
            If mDic._MojMsg("Ali res želiš izbrisati označeno elektronsko pošto?", "Opozorilo!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "", "") = Windows.Forms.DialogResult.Yes Then
                Using _spBaza As New HDABase("P", 120)
                    ' The folder name comes from the user's FOLDERDOKUMENTOV setting, with the
                    ' user name's quotes doubled. Without a row, "Narocila" is used.
                    _spBaza._sSQL = "seLect vrednost from nastavitve where spremenljivka='FOLDERDOKUMENTOV' and uporabnik='" & Replace(AppVars._gsUporabnik, "'", "''") & "'"

                    _spBaza._FillDataReader()
                    If _spBaza._objDataReader.HasRows Then
                        _spBaza._objDataReader.Read()
                        _sFolder_Ime = _spBaza._objDataReader(0).ToString
                    End If
                End Using


                Dim _applictaion As Outlook.Application = CreateObject("Outlook.Application")
                Dim _folder As Outlook.MAPIFolder
                Dim _items As Outlook.Items
                ' Any kind of item: the folder may hold meeting requests and reports beside mail.
                Dim _item As Object
                Dim _row As DataGridViewRow

                _folder = ePosta.GetFolderByName(_sFolder_Ime, Nothing, 0)

                _items = _folder.Items
                If Not _objInBoxDGV.CurrentRow Is Nothing Then
                    _row = _objInBoxDGV.CurrentRow
                    ' Items are scanned for the EntryID kept in the hidden id cell. The first
                    ' match is deleted, its row removed, and the scan stops. With no match the row
                    ' stays in the grid.
                    For Each _item In _items
                        If _item.EntryID = _row.Cells("id").Value Then
                            _item.Delete()
                            _objInBoxDGV.Rows.Remove(_row)
                            Exit For
                        End If
                    Next
                    _objInBoxDGV.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the year box, changing the filter combo or filter text, or typing in the search box
    ''' each requery. The search box requeries on every keystroke.
    ''' </summary>
    Private Sub _objLetoKnjTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objLetoKnjTextBox.Leave
        _NapolniDokumente()
    End Sub

    Private Sub _objFilterComboBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objFilterComboBox1.TextChanged
        _NapolniDokumente()
    End Sub

    Private Sub _objFilterTXTBox_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objFilterTXTBox.TextChanged
        _NapolniDokumente()
    End Sub

    Private Sub ToolStripTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox1.TextChanged
        _NapolniDokumente()
    End Sub

    Private Sub _objDokumentDGV_CellContentClick_2(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _objDokumentDGV.CellContentClick

    End Sub

    Private Sub EPostaInbox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' On first show the grid is sorted by its second column ascending and the last row is made
        ' current. The search label is set to that column's header.
        If _objDokumentDGV.Visible Then
            _objDokumentDGV.Sort(_objDokumentDGV.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
            _objDokumentBS.Position = _objDokumentBS.Count - 1
            ToolStripLabel2.Text = "Išči " & _objDokumentDGV.Columns(1).HeaderText & ":"

        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' A click on the same header flips the direction; a click on another header starts ascending.
    ''' The previous column's glyph is cleared. The binding source is sorted by the column's Name,
    ''' so that Name must be a column of the loaded table. The requery that follows reads
    ''' SortedColumn and SortOrder, so the sort set here decides the query's ORDER BY.
    ''' </summary>
    Private Sub _objDokumentDGV_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles _objDokumentDGV.ColumnHeaderMouseClick

        ' Declare new variables.
        Dim _nextSortOrder As System.Windows.Forms.SortOrder

        ' Determine which column’s header was clicked.
        Dim _dataGridViewColumn As DataGridViewColumn = _objDokumentDGV.Columns(e.ColumnIndex)

        ' Determine the SortOrder that should be used based on the current
        ' value of the SortedColumn and SortOrder properties.
        Dim _sortedColumn As DataGridViewColumn = _objDokumentDGV.SortedColumn

        If Not _sortedColumn Is Nothing Then
            Dim sortOrder As System.Windows.Forms.SortOrder = _objDokumentDGV.SortOrder
            If _sortedColumn Is _dataGridViewColumn Then
                If sortOrder = System.Windows.Forms.SortOrder.Ascending Then
                    _nextSortOrder = System.Windows.Forms.SortOrder.Descending
                Else
                    _nextSortOrder = System.Windows.Forms.SortOrder.Ascending
                End If
                ' The search text is selected so the next typed value replaces it.
                ToolStripTextBox1.SelectAll()
            Else
                _nextSortOrder = System.Windows.Forms.SortOrder.Ascending
                ToolStripTextBox1.SelectAll()
            End If
            _sortedColumn.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.None
        Else
            _nextSortOrder = System.Windows.Forms.SortOrder.Ascending
            ToolStripTextBox1.SelectAll()
        End If

        If _nextSortOrder = System.Windows.Forms.SortOrder.Ascending Then
            _objDokumentBS.Sort = _dataGridViewColumn.Name & " ASC"
            _dataGridViewColumn.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.Ascending
        Else
            _objDokumentBS.Sort = _dataGridViewColumn.Name & " DESC"
            _dataGridViewColumn.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.Descending
        End If
        ToolStripLabel2.Text = "Išči " & _dataGridViewColumn.Name & ":"
        _NapolniDokumente()
    End Sub

    Private Sub ToolStripLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel2.Click

    End Sub

 
End Class
