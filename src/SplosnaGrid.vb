''' <summary>
''' The pick list: a grid over _objTmpDT, bound through _objBindingSource by the caller
''' (mDic._NaloziDataGridView) before ShowDialog. Enter or a double click on a row sets Tag to
''' "Izberi" and hides the form, so the caller can read the current row; Esc hides it with Tag "".
''' </summary>
Public Class SplosnaGrid
    ''' <summary>
    ''' The dictionary (and data) table of the list; F4 edits its rows.
    ''' </summary>
    Public _sTabelaDic As String = ""
    Public _objTmpDT As DataTable

    ''' <summary>
    ''' Wires F4 on the grid to editing the current row. Only callers that list a table with a
    ''' dictionary edit form (mDic._Tecaj) call it.
    ''' </summary>
    Public Sub _Preusmeritve()
        AddHandler _objDataGridView.KeyDown, AddressOf _MojDataGridView_KeyDown
    End Sub

    Public Sub _MojDataGridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.F4 And _objDataGridView.CurrentRow IsNot Nothing Then
            e.Handled = True
            Dim _objPrejsnjiDT As DataTable = _objTmpDT
            _Tecaj(_sTabelaDic, e, Me, CType(_objDataGridView.CurrentRow.DataBoundItem, DataRowView))
            ' An added row makes _Tecaj read the list again into a new _objTmpDT, which the grid
            ' then shows in place of the old one.
            If _objTmpDT IsNot _objPrejsnjiDT Then _NaloziDataGridView("F3_Stolpec", _sTabelaDic, _objDataGridView, _objTmpDT, _objBindingSource, Nothing, "")
        End If
    End Sub

    ''' <summary>
    ''' KeyPreview brings Enter here before the grid, which would otherwise move to the next row.
    ''' </summary>
    Private Sub SplosnaGrid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Me.Tag = "Izberi"
            Me.Hide()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Tag = ""
            Me.Hide()
        End If
    End Sub

    Private Sub _objDataGridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _objDataGridView.CellDoubleClick
        ' A double click on the header row (-1) picks nothing.
        If e.RowIndex >= 0 Then
            Me.Tag = "Izberi"
            Me.Hide()
        End If
    End Sub
End Class
