' Reloads the document list when the navigator's move-last button is clicked, then rebinds, sorts
' and positions the list grid. The click handler rebuilds _objSeznamDT from _sSqlSeznam after
' turning its ordering to descending, and keeps the changed query in that field, so later reloads
' start from it. _NapolniSeznamDataGrid binds the table through _objSeznamBindingSource. It sorts
' the grid by the remembered column, or by a column picked from _sTabelaGlava and _sTipakcije,
' then moves to the last row, or to the first for PROMET.
Imports HDA2.SplosneFinP
Imports System.Text.RegularExpressions
Partial Public Class Dokumenti
    Inherits System.Windows.Forms.Form

    Private Sub BindingNavigatorMoveLastItemSeznam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorMoveLastItemSeznam.Click
        ' The old table is cleared, disposed and replaced, so the reload starts from an empty
        ' table.
        _objSeznamDT.Clear()
        _objSeznamDT.Dispose()
        _objSeznamDT = Nothing
        _objSeznamDT = New DataTable

        ' An empty string means no sort column; _NapolniSeznamDataGrid reads this field again to
        ' re-sort the grid.
        _sImePoljaIscivDok = If(_objSeznamDGV.SortedColumn Is Nothing, "", _objSeznamDGV.SortedColumn.Name.ToString)

        Using data As New HDABase("P", 120)
            ' Every ASC keyword in the query's last ORDER BY clause becomes DESC, so the reload comes
            ' back in descending order even when no sort column is named.
            _ObrniVrstniRed("ASC", "DESC")
            If _sImePoljaIscivDok <> "" Then
                If InStr(_sSqlSeznam, "ORDER BY") Then
                    ' InStr is 1-based, so the length given to _Left counts the characters before
                    ' the first ORDER BY; a query without ORDER BY gets the clause appended whole.
                    _sSqlSeznam = _Left(_sSqlSeznam, InStr(_sSqlSeznam, "ORDER BY") - 1)
                End If

                _sSqlSeznam = _sSqlSeznam & " ORDER BY " & _sImePoljaIscivDok & " DESC"
            End If
            data._sSQL = _sSqlSeznam
            data._FillDataTable(_objSeznamDT)
        End Using
        _NapolniSeznamDataGrid()
    End Sub

    ''' <summary>
    ''' Turns every _sIz keyword in the last ORDER BY clause of _sSqlSeznam into _sV; names and
    ''' values elsewhere in the query that hold those letters stay as they are.
    ''' </summary>
    Private Sub _ObrniVrstniRed(ByVal _sIz As String, ByVal _sV As String)
        Dim iOrderBy As Integer = InStrRev(_sSqlSeznam, "ORDER BY")
        If iOrderBy > 0 Then
            ' InStrRev and Mid are 1-based while Substring is 0-based, so iOrderBy splits the
            ' query exactly at the last ORDER BY. The \b boundaries and case-sensitive match turn
            ' "ORDER BY A ASC, B ASC" into "ORDER BY A DESC, B DESC" but leave asc or ASCII alone.
            _sSqlSeznam = _sSqlSeznam.Substring(0, iOrderBy - 1) & Regex.Replace(Mid(_sSqlSeznam, iOrderBy), "\b" & _sIz & "\b", _sV)
        End If
    End Sub

    Private Sub _NapolniSeznamDataGrid()
        _objSeznamBindingSource.DataSource = _objSeznamDT
        _objSeznamDGV.DataSource = _objSeznamBindingSource

        Me.Cursor = Cursors.Cross
        ' A remembered column beats every default. The grid sorts it ascending, so the MoveLast
        ' below lands on its highest value.
        If _sImePoljaIscivDok <> "" Then
            If UCase(_sImePoljaIscivDok) = "STRANKA" Then
                _objSeznamDGV.Sort(_objSeznamDGV.Columns("STRANKA"), System.ComponentModel.ListSortDirection.Ascending)
                ToolStripLabel2.Text = _objSeznamDGV.Columns("STRANKA").HeaderText
            Else
                _objSeznamDGV.Sort(_objSeznamDGV.Columns(_sImePoljaIscivDok), System.ComponentModel.ListSortDirection.Ascending)
                ToolStripLabel2.Text = _objSeznamDGV.Columns(_sImePoljaIscivDok).HeaderText
            End If
        ElseIf _sTabelaGlava = "PREJEM" Then
            _objSeznamDGV.Sort(_objSeznamDGV.Columns(2), System.ComponentModel.ListSortDirection.Ascending)
            ToolStripLabel2.Text = _objSeznamDGV.Columns(2).HeaderText
        ElseIf _sTipakcije = "D" Then
            _objSeznamDGV.Sort(_objSeznamDGV.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
            ToolStripLabel2.Text = _objSeznamDGV.Columns(1).HeaderText
        ElseIf _sTabelaGlava = "NAROCILOK" Or _sTabelaGlava = "HRACUN" Or _sTabelaGlava = "POGODBA" Then
            _objSeznamDGV.Sort(_objSeznamDGV.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
            ToolStripLabel2.Text = _objSeznamDGV.Columns(1).HeaderText
        ElseIf _sTabelaGlava = "NALOG" Or _sTabelaGlava = "PRENOS" Or _sTabelaGlava = "ZAHTEVNICA" Then
            _objSeznamDGV.Sort(_objSeznamDGV.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
            ToolStripLabel2.Text = _objSeznamDGV.Columns(1).HeaderText
        ElseIf _sTabelaGlava = "IZDAJA" Or _sTabelaGlava = "IZDAJAPRO" Or _sTabelaGlava = "DOPIS" Then
            _objSeznamDGV.Sort(_objSeznamDGV.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
            ToolStripLabel2.Text = _objSeznamDGV.Columns(0).HeaderText
        ElseIf _sTabelaGlava = "PROMET" Then
            ' Only PROMET sorts descending and goes to the first row, skipping MoveLast; either
            ' way the current row holds column 0's highest value.
            _objSeznamDGV.Sort(_objSeznamDGV.Columns(0), System.ComponentModel.ListSortDirection.Descending)
            ToolStripLabel2.Text = _objSeznamDGV.Columns(0).HeaderText

            _objSeznamBindingNav.BindingSource = _objSeznamBindingSource
            _objSeznamBindingSource.MoveFirst()

            GoTo izhod
        Else
            _objSeznamDGV.Sort(_objSeznamDGV.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
            ToolStripLabel2.Text = _objSeznamDGV.Columns(1).HeaderText
        End If
        _objSeznamBindingNav.BindingSource = _objSeznamBindingSource
        _objSeznamBindingSource.MoveLast()

izhod:
        ' The table is bound again after sorting and the grid refreshed; re-enabling list-changed
        ' events lets the binding source report changes to bound controls again.
        _objSeznamBindingSource.DataSource = _objSeznamDT
        _objSeznamDGV.DataSource = _objSeznamBindingSource
        _objSeznamDGV.Refresh()

        _objSeznamBindingSource.RaiseListChangedEvents = True

        Me.Cursor = Cursors.Default
    End Sub

End Class
