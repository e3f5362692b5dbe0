' Keyboard and focus handlers for the form's HiText controls; controls of any other name are
' ignored and every exception is passed to _HisLog. KeyDown records F3, F4 or Up in the shared
' _nMyKeyCode, and GotFocus reads and then clears it. This lets GotFocus skip snapshotting the old
' value when focus comes back after an F3/F4 action. F3 on a date field instead opens
' _objMonthCalendar beside the control and remembers the control in _objHitextTmp.
Imports System.Data.OleDb
Imports System.Diagnostics.Process
Imports Microsoft.Office.Interop

Partial Public Class Dokumenti
    Inherits System.Windows.Forms.Form

    Public Sub _MojHiText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Try
            If sender.name = "HiText" Then
                Dim oHiText As HiText = sender

                'datumski izbor
                If e.KeyCode = Keys.F3 And oHiText._JeDatum = True Then
                    e = Nothing
                    _objHitextTmp = sender
                    _objMonthCalendar.Visible = True
                    ' The calendar starts 15 pixels right of the description area and sits just
                    ' under the control, e.g. Left 100 and _SirinaOpisa 80 give 195.
                    _objMonthCalendar.Left = 15 + oHiText.Left + oHiText._SirinaOpisa
                    _objMonthCalendar.Top = oHiText.Top + oHiText.Height
                    _objMonthCalendar.Focus()
                    Exit Sub
                    'pritisnjene FX tipke?
                ElseIf e.KeyCode = Keys.F3 Or e.KeyCode = Keys.F4 _
                    Or e.KeyCode = 38 Then
                    _nMyKeyCode = e.KeyCode
                ElseIf _nMyKeyCode <> 38 Then
                    _nMyKeyCode = 0
                End If

                If e.KeyCode = Keys.Up And oHiText._Index = 0 Then
                    oHiText.Focus()
                End If

                If e.KeyCode = Keys.F9 Then

                End If

                If (e.KeyCode = Keys.F3 And oHiText._sDataField = "STEVILKA1") Then
                    _TabControl.SelectTab(1)
                    ' The key arguments are passed on as the click handler's EventArgs.
                    _TabControl_Click(_TabControl, e)
                    ToolStripTextBox1.Focus()
                ElseIf e.KeyCode = Keys.F4 And oHiText._sDataField = "STEVILKA1" Then
                    ' Only a bare F4 opens the selection; any modifier suppresses it.
                    If e.Alt = False And e.Control = False And e.Shift = False Then
                        _Izberi_ObrEnoto(_sTipakcije, _sDokOznaka, Me)
                    End If
                End If

                If (e.KeyCode = Keys.F3 Or e.KeyCode = Keys.F4) And oHiText._sDataField = "TECAJ" Then
                End If
            End If

        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    Public Sub _MojHiText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If sender.name = "HiText" Then
                Dim oTekst As HiText = sender
                oTekst._sRTZamenjava1 = _Right(_gsLetoGK, 2)
                If oTekst._Select.ToString <> "" Then
                    ' The <<RTZAMENJAVA1>> placeholder in _Select is replaced by the value
                    ' computed just above.
                    oTekst._Select = Replace(oTekst._Select, "<<RTZAMENJAVA1>>", oTekst._sRTZamenjava1)
                End If
                ' _StaraVred keeps the pre-edit content unless focus returns from an F3/F4 action.
                If _nMyKeyCode <> Keys.F3 And _nMyKeyCode <> Keys.F4 Then
                    oTekst._StaraVred = oTekst._Vsebina
                End If
                _nMyKeyCode = 0
                '************* HELPerbar ***************
                ToolStripStatusLabel2.Text = oTekst._Pomoc

                ' An empty field is filled via _VAR with the global value of the same name.
                If oTekst._sDataField = "KRAJ_SEDEZA" And oTekst._Vsebina = "" Then
                    _VAR("KRAJ_SEDEZA", Me, _VARGLOB("KRAJ_SEDEZA", "S", Nothing, False, Nothing))
                End If
                If oTekst._sDataField = "PO_NALOGU" And oTekst._Vsebina = "" Then
                    _VAR("PO_NALOGU", Me, _VARGLOB("PO_NALOGU", "S", Nothing, False, Nothing))
                End If
                If oTekst._sDataField = "KRAJ" Then Me.Tag = oTekst._Vsebina
                If oTekst._sDataField = "NALOGA" Then Me.Tag = oTekst._Vsebina
            End If

        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    Public Sub _MojHiText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
End Class
