' Starts document entry: it stops with a warning when no user is set, hides the main window's
' _ZadnjiArhivLbl label, then hands the action type, numbering mark, document and both table names
' to _Izdelava_dok.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Partial Module DokumentiModul

    Public Sub _Nalozi_Dokument(ByVal _PrijavaD As Integer,
            ByVal _sTipakcije As String,
            ByVal _sOznakaStev As String,
            ByVal _sDokument As String,
            ByVal _sImeTabGlave As String,
            ByVal _sImeTabPostavk As String)

        Dim _ImeSlike1 As Boolean
        Dim _Fiz_Pot As String = ""

        ' An empty _gsUporabnik counts as having no entry rights, so the user only gets a message
        ' box and nothing else runs.
        If _gsUporabnik = "" Then
            _MojMsg("Kot uporabnik nimaš pravic za VNOS DOKUMENTOV!",
                    "Opozorilo", MessageBoxButtons.OK, MessageBoxIcon.Information, CType(16, MessageBoxDefaultButton), "", "")
            Exit Sub
        End If

        _MDIParent._ZadnjiArhivLbl.Visible = False

        ' _ImeSlike1 goes in as False and _Fiz_Pot as an empty string.
        Call _Izdelava_dok(_sTipakcije, _sOznakaStev, _sDokument, _sImeTabGlave, _sImeTabPostavk, _ImeSlike1, _Fiz_Pot)

    End Sub

End Module
