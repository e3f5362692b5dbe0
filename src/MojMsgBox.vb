''' <summary>
''' Shows a custom message box whose result is the DialogResult of the button the user clicks.
''' Before showing it, the caller sets which buttons are visible and the value of _nButt. When the
''' form is first shown, those two together decide which button starts with focus.
''' </summary>
Public Class MojMsgBox


    ''' <summary>
    ''' Read in the Shown handler: 1 focuses the first button of the layout, 2 the second in
    ''' three-button layouts, and any other value the last button.
    ''' </summary>
    Public _nButt As Integer
    Private Sub RichTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged

    End Sub

    Private Sub MojMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    ''' <summary>
    ''' Each button handler sets DialogResult so that a ShowDialog caller receives this button's
    ''' value, then closes the form.
    ''' </summary>
    Private Sub _YesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _YesButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub _OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _OKButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub _CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _CancelButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub _NoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _NoButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Close()
    End Sub
    Private Sub _AbortButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _AbortButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub _RetryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _RetryButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    ''' <summary>
    ''' If no layout below matches, no button is focused here.
    ''' </summary>
    Private Sub MojMsgBox_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' The checks run in order and the first match wins, so Cancel must be hidden here for a
        ' Yes/No/Cancel layout to fall through to its own branch further down.
        If (Me._YesButton.Visible = True) And (Me._NoButton.Visible = True) And (Me._CancelButton.Visible = False) Then
            ' For example, _nButt of 0 or 3 lands in Else and focuses No.
            If Me._nButt = 1 Then
                Me._YesButton.Focus()
            Else
                Me._NoButton.Focus()
            End If
        ElseIf (Me._OKButton.Visible = True) And (Me._CancelButton.Visible = True) Then
            If Me._nButt = 1 Then
                Me._OKButton.Focus()
            Else
                Me._CancelButton.Focus()
            End If
        ElseIf (Me._RetryButton.Visible = True) And (Me._CancelButton.Visible = True) Then
            If Me._nButt = 1 Then
                Me._RetryButton.Focus()
            Else
                Me._CancelButton.Focus()
            End If
        ElseIf (Me._YesButton.Visible = True) And (Me._NoButton.Visible = True) And (Me._CancelButton.Visible = True) Then
            ' With three buttons, 2 picks the middle one, and anything other than 1 or 2 picks
            ' Cancel.
            If Me._nButt = 1 Then
                Me._YesButton.Focus()
            ElseIf Me._nButt = 2 Then
                Me._NoButton.Focus()
            Else
                Me._CancelButton.Focus()
            End If
        ElseIf (Me._AbortButton.Visible = True) And (Me._RetryButton.Visible = True) And (Me._IgnorButton.Visible = True) Then


            ' The Abort/Retry/Ignore layout gets the same 1/2/other mapping, with Ignore as the
            ' fallback.
            If Me._nButt = 1 Then
                Me._AbortButton.Focus()
            ElseIf Me._nButt = 2 Then
                Me._RetryButton.Focus()
            Else
                Me._IgnorButton.Focus()
            End If



        End If


    End Sub
End Class
