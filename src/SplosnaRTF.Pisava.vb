' Three toolbar handlers restyle the selected text in a rich text box. The italic button toggles
' italic, and the font-name and font-size drop-downs replace the face or the size. Each handler
' looks up a control named "RichTextBox" anywhere in the form's control tree and uses the first
' match, so nothing happens if no control has that name. Each one rebuilds a FontStyle from the
' selection's Bold, Italic and Underline flags and then assigns a new Font built from it. The
' selection must contain text first; otherwise the user is prompted through _MojMsg.
Imports ADODB
Imports System.Windows.Forms
Imports System.IO.File
Imports System.IO.StringReader
Partial Public Class SplosnaRTF
    Inherits System.Windows.Forms.Form

    Private Sub _objTSBItalic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objTSBItalic.Click
        Dim _Controls() As Control
        Dim _fntStil As System.Drawing.FontStyle = Drawing.FontStyle.Regular
        Dim _rtbPolje As RichTextBox

        ' Find matches on the Name property, not on the control type, and the True argument makes
        ' it search nested containers as well.
        _Controls = Controls.Find("RichTextBox", True)
        If _Controls.Length > 0 Then
            If CType(_Controls(0), RichTextBox).SelectedText.Length > 0 Then
                _rtbPolje = _Controls(0)
                ' SelectionFont is Nothing when the selection spans more than one font, so a mixed
                ' selection is left unchanged and no message is shown.
                If _rtbPolje.SelectionFont Is Nothing Then Exit Sub
                If _rtbPolje.SelectionFont.Bold Then
                    _fntStil = _fntStil Or Drawing.FontStyle.Bold
                End If
                ' Italic is inverted while bold and underline are carried over: an italic
                ' selection loses italic, and a non-italic one gains it.
                If _rtbPolje.SelectionFont.Italic Then
                Else
                    _fntStil = _fntStil Or Drawing.FontStyle.Italic
                End If
                If _rtbPolje.SelectionFont.Underline Then
                    _fntStil = _fntStil Or Drawing.FontStyle.Underline
                End If
                ' The Font(prototype, style) constructor keeps the family and size of the current
                ' selection and swaps only the style.
                _rtbPolje.SelectionFont = New Drawing.Font(_rtbPolje.SelectionFont, _fntStil)
            Else
                _MojMsg("NAJPREJ OZNAČI TEKST!", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, "", "")
            End If
        End If
    End Sub

    Private Sub _objTSCBImeFonta_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objTSCBImeFonta.DropDownClosed
        Dim _Controls() As Control
        Dim _fntStil As System.Drawing.FontStyle = Drawing.FontStyle.Regular
        Dim _rtbPolje As RichTextBox

        _Controls = Controls.Find("RichTextBox", True)
        If _Controls.Length > 0 Then
            If CType(_Controls(0), RichTextBox).SelectedText.Length > 0 Then
                _rtbPolje = _Controls(0)
                If _rtbPolje.SelectionFont Is Nothing Then Exit Sub
                If _rtbPolje.SelectionFont.Bold Then
                    _fntStil = _fntStil Or Drawing.FontStyle.Bold
                End If
                If _rtbPolje.SelectionFont.Italic Then
                    _fntStil = _fntStil Or Drawing.FontStyle.Italic
                End If
                If _rtbPolje.SelectionFont.Underline Then
                    _fntStil = _fntStil Or Drawing.FontStyle.Underline
                End If
                ' Size and style stay as they were, and only the face changes to the item picked
                ' in the drop-down.
                _rtbPolje.SelectionFont = New Drawing.Font(CStr(_objTSCBImeFonta.SelectedItem), _rtbPolje.SelectionFont.Size, _fntStil)
            Else
                _MojMsg("NAJPREJ OZNAČI TEKST!", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, "", "")
            End If
        End If
    End Sub

    Private Sub _objTSCBVelikostFonta_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objTSCBVelikostFonta.DropDownClosed
        Dim _Controls() As Control
        Dim _fntStil As System.Drawing.FontStyle = Drawing.FontStyle.Regular
        Dim _rtbPolje As RichTextBox

        _Controls = Controls.Find("RichTextBox", True)
        If _Controls.Length > 0 Then
            If CType(_Controls(0), RichTextBox).SelectedText.Length > 0 Then
                _rtbPolje = _Controls(0)
                If _rtbPolje.SelectionFont Is Nothing Then Exit Sub
                If _rtbPolje.SelectionFont.Bold Then
                    _fntStil = _fntStil Or Drawing.FontStyle.Bold
                End If
                If _rtbPolje.SelectionFont.Italic Then
                    _fntStil = _fntStil Or Drawing.FontStyle.Italic
                End If
                If _rtbPolje.SelectionFont.Underline Then
                    _fntStil = _fntStil Or Drawing.FontStyle.Underline
                End If
                ' The picked item is converted with CSng, so an entry such as "12" gives a
                ' 12-point font in the existing face and style.
                _rtbPolje.SelectionFont = New Drawing.Font(_rtbPolje.SelectionFont.Name, CSng(_objTSCBVelikostFonta.SelectedItem), _fntStil)
            Else
                _MojMsg("NAJPREJ OZNAČI TEKST!", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, "", "")
            End If
        End If
    End Sub

End Class
