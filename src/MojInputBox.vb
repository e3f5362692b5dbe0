' Shows a dialog that collects one text value and closes with OK or Cancel set in DialogResult.
' Before showing it, the caller sets _sSifrant, which is compared in upper case. On load, that
' value decides whether a lookup button appears. Clicking the button fills the text box either
' from a SifrantF3All pick form or from _Tecaj.
Imports System.Windows.Forms

Public Class MojInputBox
    Public _nButt As Integer
    Public _sSifrant As String
    Public _sVrniPolje As String

    Private Sub RichTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged

    End Sub

    Private Sub MojInputBox_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' TECAJ also shows the button here, but the click handler gives it its own branch instead
        ' of the pick form.
        Select Case UCase(_sSifrant)
            Case "OBRENOTA", "GRUPEB", "SKLAD", "STROSKI", "TECAJ", "NORMATIV", "CENIKKUP"
                _objButtonSifrant.Visible = True
            Case Else
                'zaenkrat ga ne rabimo

        End Select

    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub _OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _OKButton.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub _CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _CancelButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub MojInputBox_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        ' Focus is set on Shown rather than Load, because a control cannot take focus before the
        ' form is visible.
        _objTextBox.Focus()


    End Sub

    Private Sub _objButtonSifrant_Click(sender As System.Object, e As System.EventArgs) Handles _objButtonSifrant.Click
        Select Case UCase(_sSifrant)
            Case "OBRENOTA", "GRUPEB", "SKLAD", "STROSKI", "NORMATIV", "CENIKKUP"
                ' _sVrniPolje serves at once as the field to return, the description column and
                ' the sort order of the pick form.
                Dim objSifrant As New SifrantF3All
                objSifrant._sSifrant = _sSifrant
                objSifrant._sSifrantDIC = _sSifrant                 ' slovar šifranta je istoimenska tabela v "D"
                objSifrant._sVrniPolje = _sVrniPolje
                objSifrant._sVrniOpis = _sVrniPolje
                objSifrant._sOrderBy = _sVrniPolje
                objSifrant._sIskaniNiz = _objTextBox.Text
                objSifrant._bEscPress = False
                objSifrant.ShowDialog()
                ' _bEscPress was reset to False just above, so the typed text is replaced only
                ' when the pick form leaves that flag unset.
                If Not objSifrant._bEscPress Then
                    _objTextBox.Text = objSifrant._sVrniPoljeVrednost
                    _objTextBox.Focus()
                End If
                objSifrant.Close()
                objSifrant.Dispose()
                objSifrant = Nothing

            Case "TECAJ"


                ' A built F3 key event and this form are handed to _Tecaj in place of a real key
                ' press.
                Dim oEventArgs As New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.F3)
                Dim _globalParameter As Double

                _globalParameter = 0

                _Tecaj("TECAJ", oEventArgs, Me, Nothing, _globalParameter)

                ' A pick left with Esc leaves the value 0, and the text typed stays.
                If _globalParameter <> 0 Then _objTextBox.Text = _globalParameter

                _objTextBox.Focus()
            Case Else
                'zaenkrat ga ne rabimo

        End Select
    End Sub
End Class
