''' <summary>
''' A choice of one option: the caller fills ListBox1, opens the form with ShowDialog and then reads
''' ListBox1.SelectedIndex; -1 means the user chose nothing (Prekini, Esc, closing the form).
''' </summary>
Public Class Izbiranje

    Private Sub Izbiranje_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If ListBox1.Items.Count > 0 And ListBox1.SelectedIndex = -1 Then ListBox1.SelectedIndex = 0
        ListBox1.Focus()
    End Sub

    Private Sub _objIzberiBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objIzberiBtn.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex <> -1 Then _objIzberiBtn.PerformClick()
    End Sub

    Private Sub Izbiranje_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Vse razen Izberi (Prekini, Esc, X) pusti klicatelju prazno izbiro.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then ListBox1.SelectedIndex = -1
    End Sub

End Class
