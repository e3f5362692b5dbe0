' Adds numbers into keyed running totals held either in a two-dimensional array, with the key in
' column 0, or in a DataTable row found through a named key column. The array version adds up to
' four values into columns 1–4 and shows an error message when the key is absent. The DataTable
' version adds only the first value to "vrednost" and gives no message on a miss.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Module PreglediProcedure

    '*******************************************************
    'OB PRETVORBI TABELE V ARRAY NALIVAMO VREDNOSTI V ARRAY
    '*******************************************************
    Private Sub _ARRAY_VPISI(ByRef _aPolje2D As Object, ByVal _sKljuc As String, ByRef _nVrednost As Double, Optional ByVal _nVrednost2 As Double = 0, Optional ByVal _nVrednost3 As Double = 0, Optional ByVal _nVrednost4 As Double = 0)
        Dim nI As Integer
        Dim nX As Boolean = False

        ' When all four values are zero, the key is never looked up, so an unknown key raises no
        ' message.
        If _nVrednost = 0 And _nVrednost2 = 0 And _nVrednost3 = 0 And _nVrednost4 = 0 Then Exit Sub
        For nI = 0 To UBound(_aPolje2D)
            ' The key is upper-cased before comparing, so stored keys must be upper-case. Only the
            ' first matching row is updated.
            If _aPolje2D(nI, 0) = UCase(_sKljuc) Then
                _aPolje2D(nI, 1) = _aPolje2D(nI, 1) + _nVrednost
                _aPolje2D(nI, 2) = _aPolje2D(nI, 2) + _nVrednost2
                _aPolje2D(nI, 3) = _aPolje2D(nI, 3) + _nVrednost3
                ' Column 4 is read and written only for a non-zero fourth value.
                If _nVrednost4 <> 0 Then
                    _aPolje2D(nI, 4) = _aPolje2D(nI, 4) + _nVrednost4
                End If
                nX = True
                Exit For
            End If
        Next
        If nX = False Then
            _MojMsg("KLJUČA npr.ŠIFRE, SKLADIŠČA: '" & _sKljuc & "' NISEM NAŠEL!", "NAPAKA!", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, "", "")
        End If
    End Sub

    Private Sub _DATATABLE_VPISI(ByRef _objDT As DataTable, ByVal _sImeKljuca As String, ByVal _sKljuc As String, ByRef _nVrednost As Double, Optional ByVal _nVrednost2 As Double = 0, Optional ByVal _nVrednost3 As Double = 0, Optional ByVal _nVrednost4 As Double = 0)
        Dim nI As Integer
        Dim nX As Boolean = False

        If _nVrednost = 0 And _nVrednost2 = 0 And _nVrednost3 = 0 And _nVrednost4 = 0 Then Exit Sub

        For nI = 0 To _objDT.Rows.Count - 1
            ' Keys are compared without upper-casing. The second to fourth values pass the zero
            ' check but are never stored.
            If _objDT.Rows(nI)(_sImeKljuca) = _sKljuc Then
                _objDT.Rows(nI)("vrednost") += _nVrednost
                Exit Sub
            End If
        Next

    End Sub

End Module
