' Drives the document form's list tab: typing in the toolbar search box requeries the list so it
' starts at the typed value of the grid's sorted column, and clicking the list tab reloads the
' full list. The search reuses the list query in _sSqlSeznam, cuts off its WHERE and ORDER parts,
' rebuilds the filter from _sWhereSeznam and the book year, and writes the result back. The tab
' reload rebuilds that query through _NastaviSqlSeznam, so a search lasts only until the list tab
' is clicked. Item list changes recalculate the sums, and a double-click runs the edit button's
' handler.
Option Strict Off
Option Explicit On

Imports HDataBase.HDataBase
Imports System.Data.OleDb
Imports System.Windows.Forms

Partial Public Class Dokumenti
    Inherits System.Windows.Forms.Form

#Region "DATATABLE"
#End Region

#Region "ISKANJE"
    ''' <summary>
    ''' Rows are fetched from the database, not filtered in memory: each keystroke runs one query
    ''' whose comparison follows the grid's sort direction, so the result begins at the first row at
    ''' or past the typed value. Example: ascending on a text column with ab typed gives col &gt;=
    ''' 'ab' ORDER BY col ASC.
    ''' </summary>
    Private Sub ToolStripTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripTextBox1.TextChanged
        ' ISKANJE-------------1-----------------
        Dim vValueSort As Object, nIndexLast As Long
        Dim nSortOrder As Windows.Forms.SortOrder, sWhereFind As String = "", sDVFind As String
        Dim nDolzinaCifer As Integer, nI As Integer, sType As String

        ' Empty text leaves the current rows as they are; it does not bring back the full list.
        If ToolStripTextBox1.Text = "" Then Exit Sub
        ' A sorted column is required because it supplies both the field to compare and the order.
        If _objSeznamDGV.SortedColumn Is Nothing Then MsgBox("NAJPREJ SORTIRAJ STOLPEC", MsgBoxStyle.Critical, "NAPAKA") : Exit Sub
        ' Kept as a fallback: if the query fails, the position step below works from this old
        ' position.
        nIndexLast = _objSeznamBindingSource.Position

        If Not _objSeznamDGV.SortedColumn Is Nothing Then
            ' Set only while still empty; after that it changes only through a formula field found
            ' below.
            If _sLastSortCName Is Nothing Then _sLastSortCName = _objSeznamDGV.SortedColumn.Name
            If _objSeznamDGV.SortOrder = Windows.Forms.SortOrder.Ascending Then nSortOrder = Windows.Forms.SortOrder.Ascending Else nSortOrder = Windows.Forms.SortOrder.Descending
            Try
                Using oHDabase As New HDABase("P", 120)
                    With oHDabase
                        ' InStr is 1-based, so minus one keeps everything before the keyword; e.g.
                        ' '... FROM T WHERE x ORDER BY y' becomes '... FROM T '. The next step
                        ' handles a query with ORDER but no WHERE.
                        If _sSqlSeznam.Contains("WHERE") Then _sSqlSeznam = _Left(_sSqlSeznam, InStr(_sSqlSeznam, "WHERE", CompareMethod.Text) - 1)
                        If _sSqlSeznam.Contains("ORDER") Then _sSqlSeznam = _Left(_sSqlSeznam, InStr(_sSqlSeznam, "ORDER", CompareMethod.Text) - 1)
                        ._sSQL = _sSqlSeznam

                        If Not _objSeznamDGV.SortedColumn Is Nothing Then
                            For nI = 0 To _aDGVSeznam.Count - 1
                                ' Matches the sorted column to its column definition, ignoring
                                ' case, to get its maximum length and an optional SQL expression
                                ' to filter on instead of the plain field.
                                If String.Compare(_aDGVSeznam(nI)._sdatafield.ToString.ToUpper, _objSeznamDGV.SortedColumn.Name.ToUpper) = 0 Then
                                    nDolzinaCifer = _aDGVSeznam(nI)._nMaxDolzina
                                    If Not _aDGVSeznam(nI)._sFormulaDatafield.ToString.ToUpper = "" Then _sLastSortCName = _aDGVSeznam(nI)._sFormulaDatafield.ToString 'NPR LETO RACUNA NE NA "A.LETO" ampak na YEAR(A.DATUM_SP)
                                    Exit For
                                End If
                            Next
                        End If

                        ' A positive maximum length routes the typed text through _JeCifraSifra
                        ' with that length; otherwise the text is used as typed.
                        If nDolzinaCifer > 0 Then
                            sDVFind = _JeCifraSifra(ToolStripTextBox1.Text, nDolzinaCifer)
                        Else
                            sDVFind = ToolStripTextBox1.Text
                        End If

                        ' Each appended condition begins with ' and', so _sWhereSeznam must
                        ' already hold the WHERE keyword and a first condition.
                        sWhereFind = _sWhereSeznam
                        If _sDokOznaka = "F" Or _sDokOznaka = "I" Or _sDokOznaka = "J" Then
                            ' Val turns an empty year box into 0, so these types then filter on
                            ' year 0.
                            sWhereFind &= " and A.leto =" & Val(_objLetoKnjTextBox.Text)
                        Else
                            ' Other types skip the year filter when the box is empty, and L never
                            ' filters on year.
                            If _sDokOznaka <> "L" And _objLetoKnjTextBox.Text <> "" Then
                                sWhereFind &= " and leto =" & Val(_objLetoKnjTextBox.Text)
                            End If
                        End If

                        ' The column's .NET type picks how the text is converted and quoted; any
                        ' type not named below is handled as a number.
                        sType = _objSeznamDGV.SortedColumn.ValueType.Name
                        Select Case sType
                            Case "String", "Memo"
                                ' Doubling single quotes keeps a typed apostrophe inside the SQL
                                ' string literal.
                                vValueSort = Replace(sDVFind, "'", "''")
                                If _objSeznamDGV.SortOrder = Windows.Forms.SortOrder.Ascending Then
                                    ' The name is upper-cased before comparing, so _sImeSifre must
                                    ' be upper case to match. When the sorted column is that key
                                    ' it needs no second sort key; otherwise the key breaks ties
                                    ' between equal values.
                                    If _sLastSortCName.ToUpper = _sImeSifre Then
                                        ._sSQL &= sWhereFind & " and " & _sLastSortCName & " >= '" & vValueSort & "' ORDER BY " & _sLastSortCName & " ASC"
                                    Else
                                        ._sSQL &= sWhereFind & " and " & _sLastSortCName & " >='" & vValueSort & "' ORDER BY " & _sLastSortCName & " ASC, " & _sImeSifre & " ASC"
                                    End If
                                Else
                                    If _sLastSortCName.ToUpper = _sImeSifre Then
                                        ' The LIKE test lets typed wildcards match rows that the
                                        ' <= test alone would miss, e.g. ab% matching abc.
                                        ._sSQL &= sWhereFind & " and (" & _sLastSortCName & " like '" & vValueSort & "' or " & _sLastSortCName & " <= '" & vValueSort & "') ORDER BY " & _sLastSortCName & " DESC"
                                    Else
                                        ._sSQL &= sWhereFind & " and (" & _sLastSortCName & " like '" & vValueSort & "' or " & _sLastSortCName & " <= '" & vValueSort & "') ORDER BY " & _sLastSortCName & " DESC, " & _sImeSifre & " DESC"
                                    End If
                                End If
                            Case "Boolean"
                                ' Only true or false, in any case, are parsed; anything else
                                ' searches for False.
                                If sDVFind.ToUpper = "TRUE" Or sDVFind.ToUpper = "FALSE" Then
                                    vValueSort = CBool(sDVFind)
                                Else
                                    vValueSort = False
                                End If
                                If _objSeznamDGV.SortOrder = Windows.Forms.SortOrder.Ascending Then
                                    ' Boolean, date and non-key numeric searches break ties on
                                    ' ZAPOBRE instead of _sImeSifre.
                                    ._sSQL &= sWhereFind & " and " & _sLastSortCName & " >= " & _PretvoriV_SQLBool(vValueSort) & " ORDER BY " & _sLastSortCName & " ASC, ZAPOBRE ASC"
                                Else
                                    ._sSQL &= sWhereFind & " and " & _sLastSortCName & " <= " & _PretvoriV_SQLBool(vValueSort) & " ORDER BY " & _sLastSortCName & " DESC, ZAPOBRE DESC"
                                End If

                            Case "DateTime"
                                ' Text that is not a date falls back to the fixed date #1/3/1900#.
                                vValueSort = CDate(IIf(IsDate(sDVFind), sDVFind, #1/3/1900#))
                                If _objSeznamDGV.SortOrder = Windows.Forms.SortOrder.Ascending Then
                                    ._sSQL &= sWhereFind & " and " & _sLastSortCName & " >= " & _PretvoriV_SQLDatum(vValueSort) & " ORDER BY " & _sLastSortCName & " ASC, ZAPOBRE ASC"
                                Else
                                    ._sSQL &= sWhereFind & " and " & _sLastSortCName & " <= " & _PretvoriV_SQLDatum(vValueSort) & " ORDER BY " & _sLastSortCName & " DESC, ZAPOBRE DESC"
                                End If

                            Case Else
                                ' Non-numeric text searches from 0; e.g. typing x on an ascending
                                ' number column gives >= 0.
                                vValueSort = CDbl(IIf(IsNumeric(sDVFind), sDVFind, "0"))
                                If _sLastSortCName.ToUpper = _sImeSifre Then
                                    If _objSeznamDGV.SortOrder = Windows.Forms.SortOrder.Ascending Then
                                        ._sSQL &= sWhereFind & " and " & _sLastSortCName & " >= " & _PretvoriV_SQLDbl(vValueSort) & " ORDER BY " & _sLastSortCName & " ASC"
                                    Else
                                        ._sSQL &= sWhereFind & " and " & _sLastSortCName & " <= " & _PretvoriV_SQLDbl(vValueSort) & " ORDER BY " & _sLastSortCName & " DESC"
                                    End If
                                Else
                                    If _objSeznamDGV.SortOrder = Windows.Forms.SortOrder.Ascending Then
                                        ._sSQL &= sWhereFind & " and " & _sLastSortCName & " >= " & _PretvoriV_SQLDbl(vValueSort) & " ORDER BY " & _sLastSortCName & " ASC, ZAPOBRE ASC"
                                    Else
                                        ._sSQL &= sWhereFind & " and " & _sLastSortCName & " <= " & _PretvoriV_SQLDbl(vValueSort) & " ORDER BY " & _sLastSortCName & " DESC, ZAPOBRE DESC"
                                    End If
                                End If
                        End Select

                        ' Stored so the next keystroke strips it again. The tab reload builds the
                        ' list's query anew, without the search filter.
                        _sSqlSeznam = ._sSQL

                        ' formatiramo povezani grid array in datatable
                        _objSeznamBindingSource.RaiseListChangedEvents = False
                        ' List-change events are off and layout is suspended while the table
                        ' refills, so the grid does not redraw per row; events come back on after
                        ' the Try block, even when the fill fails.
                        _objSeznamDGV.SuspendLayout()
                        ' The table is emptied first so the grid shows only rows from this query.
                        _objSeznamDT.Clear()
                        ._FillDataTable(_objSeznamDT)
                        _objSeznamDGV.ResumeLayout()
                    End With
                End Using
                ' On success the position lands on the first row in both orders: ascending stores
                ' Count-1 here and the later step sets Count-(Count-1)-1, e.g. 25 rows give
                ' 25-24-1 = 0.
                If _objSeznamDGV.SortOrder = Windows.Forms.SortOrder.Ascending Then
                    nIndexLast = _objSeznamDT.Rows.Count - 1
                Else
                    nIndexLast = 0
                End If
            Catch ex As Exception
                ' Errors go to a message box titled with _gsUporabnik, and nIndexLast then still
                ' holds the old position.
                MessageBox.Show(ex.Message, _gsUporabnik)
            End Try

            ' The binding learns the new rows before the position is set: a position of the old rows
            ' past the new ones throws in Mono's currency manager (and ends the program).
            _objSeznamBindingSource.RaiseListChangedEvents = True
            _objSeznamBindingSource.ResetBindings(False)

            If _objSeznamDGV.SortOrder = Windows.Forms.SortOrder.Ascending Then
                _objSeznamBindingSource.Position = _objSeznamDT.Rows.Count - nIndexLast - 1
                _objSeznamBindingNav.BindingSource = _objSeznamBindingSource
                ' MoveLast runs only when the computed position is the last row, e.g. a one-row
                ' result where 0 = 1-1.
                If _objSeznamBindingSource.Position = _objSeznamDT.Rows.Count - 1 Then _objSeznamBindingSource.MoveLast()
            Else
                _objSeznamBindingSource.Position = nIndexLast
            End If


        End If

    End Sub

    ''' <summary>
    ''' Index 1 is the list tab, index 0 the document tab.
    ''' </summary>
    Private Sub _TabControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _TabControl.Click
        Try
            ' sender is Object, so SelectedIndex is resolved by late binding, which Option Strict
            ' Off allows.
            If sender.SelectedIndex = 1 Then
                ' Clearing the box raises TextChanged, which exits on empty text, so no search
                ' reload runs. Under Mono it still searches once with the old text, so the box is
                ' cleared before the list is built.
                ToolStripTextBox1.Text = ""
                ' The old table is disposed and replaced by an empty one before the full reload
                ' fills it.
                If Not _objSeznamDT Is Nothing Then
                    _objSeznamDT.Clear()
                    _objSeznamDT.Dispose()
                    _objSeznamDT = Nothing
                    _objSeznamDT = New DataTable
                End If
                'seznam TAB PRIKAZE VSE
                _NastaviSqlSeznam()
                Using oHDabase As New HDABase("P", 120)
                    ' The InStr test adds _sTop only when the query lacks it; Replace with count
                    ' -1 and binary compare changes every upper-case SELECT, subqueries included.
                    If InStr(_sSqlSeznam, _sTop) = 0 Then _sSqlSeznam = Replace(_sSqlSeznam, "SELECT", "SELECT " & _sTop, 1, -1, vbBinaryCompare)
                    oHDabase._sSQL = _sSqlSeznam
                    oHDabase._FillDataTable(_objSeznamDT)
                End Using
                _NapolniSeznamDataGrid()
                NaloziListView()
            Else
                If sender.SelectedIndex = 0 Then 'DOKUMENT TAB FOKUS
                    ' Focus goes to the STEVILKA1 control only when the form is minimized or
                    ' maximized.
                    If WindowState <> FormWindowState.Normal Then _VrniHitext("STEVILKA1", Me).Focus()
                End If
            End If
        Catch ex As Exception
            ' Errors here are logged through _HisLog rather than shown to the user.
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub


#End Region

#Region "OBLIKOVANJA"
    ''' <summary>
    ''' Any change to the item list, including a reset, recalculates the sums.
    ''' </summary>
    Private Sub _objPostavkeBindingSource_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles _objPostavkeBindingSource.ListChanged
        _IzracunSum()
    End Sub

    Private Sub _objPostavkeDGV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objPostavkeDGV.DoubleClick
        ' Passes the grid as sender on to the edit button's handler.
        _objBTNUredi_Click(sender, e)
    End Sub


#End Region

End Class
