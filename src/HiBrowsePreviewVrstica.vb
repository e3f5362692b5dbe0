''' <summary>
''' A form that edits the cells of one DataRowView. On Load it reads "MaxCol" and, for each column
''' n, stacks a label, a font button, background (B) and foreground (F) color buttons, and a textbox
''' showing "Col&lt;n&gt;". Each textbox's font and colors come from the semicolon string in
''' "FontC&lt;n&gt;". The row buttons find their textbox through the column index kept in their Tag.
''' Gumb0 writes the text and a rebuilt "FontC&lt;n&gt;" back to the row, while Gumb1 closes without
''' saving. Enter, Down and Up move focus between fields through SendKeys.
''' </summary>
Public Class HiBrowsePreviewVrstica

    ''' <summary>
    ''' Must be assigned before the form loads, since Load reads MaxCol, Col&lt;n&gt; and
    ''' FontC&lt;n&gt; from it and Gumb0 writes back into it.
    ''' </summary>
    Public _objMojDTRowDRV As DataRowView

    ''' <summary>
    ''' Holds the button just created, so AddHandler can hook the same instance that was added to
    ''' its list.
    ''' </summary>
    Private _objTempButton As Button
    Private _objTempLabela As Label
    Private _objTempTekst As TextBox
    ''' <summary>
    ''' These five lists run in parallel: element cx of each belongs to column Col(cx+1).
    ''' </summary>
    Private _aTekst As New ArrayList
    Private _aLabela As New ArrayList
    Private _aPisava As New ArrayList
    Private _aOzadje As New ArrayList
    Private _aFColor As New ArrayList

    ''' <summary>
    ''' Enter and Down send Tab, and Up sends Shift+Tab, but only when the active control's type
    ''' name is HiText or CheckBox. A HiText with _Poravnava 3 keeps the key, and other control
    ''' types are not touched.
    ''' </summary>
    Private Sub HiBrowsePreviewVrstica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim _StrIme As String = Me.ActiveControl.GetType.Name
        If e.KeyCode = Keys.Enter Then
            If _StrIme = "HiText" Then
                If DirectCast(Me.ActiveControl, HiText)._Poravnava = 3 Then
                Else
                    e.SuppressKeyPress = True 'npr. pri XP ozioroma Windows klasičnom videzju skoči v pisavo
                    e.Handled = True
                    SendKeys.Send("{TAB}")
                End If
            ElseIf _StrIme = "CheckBox" Then
                e.SuppressKeyPress = True 'npr. pri XP ozioroma Windows klasičnom videzju skoči v pisavo
                e.Handled = True
                SendKeys.Send("{TAB}")
            End If
        ElseIf e.KeyCode = Keys.Down Then
            If _StrIme = "HiText" Then
                If DirectCast(Me.ActiveControl, HiText)._Poravnava = 3 Then
                Else
                    e.SuppressKeyPress = True 'npr. pri XP ozioroma Windows klasičnom videzju skoči v pisavo
                    e.Handled = True
                    SendKeys.Send("{TAB}")
                End If
            ElseIf _StrIme = "CheckBox" Then
                e.SuppressKeyPress = True 'npr. pri XP ozioroma Windows klasičnom videzju skoči v pisavo
                e.Handled = True
                SendKeys.Send("{TAB}")
            End If
        ElseIf e.KeyCode = Keys.Up Then
            If _StrIme = "HiText" Then
                If DirectCast(Me.ActiveControl, HiText)._Poravnava = 3 Then
                Else
                    If DirectCast(Me.ActiveControl, HiText)._Poravnava = 2 Then
                    Else
                    End If
                    e.SuppressKeyPress = True 'npr. pri XP ozioroma Windows klasičnom videzju skoči v pisavo
                    e.Handled = True
                    SendKeys.Send("+{TAB}")      'true je backtab, če pa false, se zakasni preden gre netekst v +{tab}
                End If
            ElseIf _StrIme = "CheckBox" Then
                e.SuppressKeyPress = True 'npr. pri XP ozioroma Windows klasičnom videzju skoči v pisavo
                e.Handled = True
                SendKeys.Send("+{TAB}")      'true je backtab, če pa false, se zakasni preden gre netekst v +{tab}
            End If
        End If
    End Sub

    Private Sub HiBrowse1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim _Nizg As Array
        Dim _mjClient As Boolean
        Dim _Style As FontStyle

        Dim _HTekst As Double = 24    'višina textbox-a

        Dim _YLoc As Integer = 24

        Dim _Lastizpis As Integer
        ' MaxCol is a count, so MaxCol 3 gives cx 0 to 2, which covers Col1 to Col3.
        _Lastizpis = _objMojDTRowDRV("MaxCol") - 1

        For _cx As Integer = 0 To _Lastizpis

            ' Text containing a line break gets a textbox three rows tall (72 instead of 24).
            If InStr(1, _objMojDTRowDRV("Col" & _cx + 1), vbNewLine) <> 0 And _objMojDTRowDRV("Col" & _cx + 1) <> "" Then
                _mjClient = True
            Else
                _mjClient = False
            End If

            _aLabela.Add(New Label)
            _aLabela(_cx).size = New Size(32, 20)
            ' The Y of 24 is only provisional, because each row's Top is set from _YLoc further
            ' down.
            _aLabela(_cx).location = New Point(16, 24)
            _aLabela(_cx).text = "S" & _cx + 1 & ":"
            Me.Controls.Add(_aLabela(_cx))

            _objTempButton = New Button
            _aPisava.Add(_objTempButton)
            _aPisava(_cx).size = New Size(72, 20)
            _aPisava(_cx).location = New Point(56, 24)
            _aPisava(_cx).text = "&Pisava"
            _aPisava(_cx).tag = _cx

            ' _objTempButton still points at the button just added, so the handler goes on that
            ' button.
            AddHandler _objTempButton.Click, AddressOf Me.Pisava_Click
            Me.Controls.Add(_aPisava(_cx))

            _objTempButton = New Button
            _aOzadje.Add(_objTempButton)
            _aOzadje(_cx).size = New Size(36, 20)
            _aOzadje(_cx).location = New Point(136, 24)
            _aOzadje(_cx).text = "&B"
            _aOzadje(_cx).tag = _cx
            Me.Controls.Add(_aOzadje(_cx))
            AddHandler _objTempButton.Click, AddressOf Me.Ozadje_Click

            _objTempButton = New Button
            _aFColor.Add(_objTempButton)
            _aFColor(_cx).size = New Size(36, 20)
            _aFColor(_cx).location = New Point(172, 24)
            _aFColor(_cx).text = "&F"
            _aFColor(_cx).tag = _cx
            Me.Controls.Add(_aFColor(_cx))
            AddHandler _objTempButton.Click, AddressOf Me.FCOLOR_Click

            _aTekst.Add(New TextBox)
            _aTekst(_cx).size = New Size(592, 20)
            _aTekst(_cx).location = New Point(216, 24)
            _aTekst(_cx).text = ""
            _aTekst(_cx).autosize = False
            Me.Controls.Add(_aTekst(_cx))

            If _mjClient Then
                _aTekst(_cx).height = _HTekst * 3
            Else
                ' AutoSize was turned off above, otherwise this height would not hold.
                _aTekst(_cx).Height = _HTekst
            End If

            _aLabela(_cx).Top = _YLoc
            _aPisava(_cx).Top = _YLoc
            _aOzadje(_cx).Top = _YLoc
            _aFColor(_cx).Top = _YLoc
            _aTekst(_cx).Top = _YLoc
            ' Rows stack with a 5-pixel gap: starting at 24, a single-line row moves the next row
            ' to 53, and a multi-line row moves it to 101.
            _YLoc += _aTekst(_cx).Height + 5
            ' FontC fields: 0 font name, 1 size, 2 to 4 bold/italic/underline as "True", 5 back
            ' color and 6 fore color as Win32 integers, and 7 onward extra data. At least eight
            ' fields are needed.
            _Nizg = Split(_objMojDTRowDRV("FontC" & _cx + 1), ";")
            _Style = Nothing
            _Style = FontStyle.Regular
            If _Nizg(2) = "True" Then _Style = _Style Or FontStyle.Bold
            If _Nizg(3) = "True" Then _Style = _Style Or FontStyle.Italic
            If _Nizg(4) = "True" Then _Style = _Style Or FontStyle.Underline
            _aTekst(_cx).BackColor = ColorTranslator.FromWin32(_Nizg(5))
            _aTekst(_cx).Forecolor = ColorTranslator.FromWin32(_Nizg(6))
            ' CInt rounds the size, so a saved 8.25 reloads as 8.
            _aTekst(_cx).Font = New Font(CStr(_Nizg(0)), CInt(_Nizg(1)), _Style)
            _aTekst(_cx).Text = _objMojDTRowDRV("Col" & _cx + 1)
            _aTekst(_cx).tag = _Nizg(7)
            ' Fields from index 7 onward are rejoined into the Tag. For example
            ' "Arial;10;False;False;False;16777215;0;a;b" gives the Tag "a;b".
            If _Nizg.Length > 8 Then
                For _cy As Integer = 9 To _Nizg.Length
                    _aTekst(_cx).tag = _aTekst(_cx).tag & ";" & _Nizg(_cy - 1)
                Next
            End If
            _Style = FontStyle.Regular
        Next

        ' The bottom buttons sit 30 pixels below the last row. Their fixed tab indexes of 96 to 99
        ' put them late in the tab order.
        _YLoc = _YLoc + 30
        _objbtnBVsi.Top = _YLoc
        _objbtnBVsi.TabIndex = 96
        _objbtnFVsi.Top = _YLoc
        _objbtnFVsi.TabIndex = 97
        Gumb0.Top = _YLoc
        Gumb0.TabIndex = 98
        Gumb1.Top = _YLoc
        Gumb1.TabIndex = 99

        ' The height covers the content plus 60. Moving Top up by half of it keeps the form
        ' roughly centered on where it started.
        _YLoc += Gumb0.Height + 60
        Me.Top -= _YLoc / 2
        Me.Height = _YLoc

        ' If centering pushes the form above the screen top, it is pinned at 0 and given
        ' _MDIParent's height instead.
        If Me.Top < 0 Then
            Me.Top = 0
            Me.Height = _MDIParent.Height
        End If

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The button's Tag selects the textbox. The dialog's Font is assigned back without checking
    ''' how the dialog closed.
    ''' </summary>
    Private Sub Pisava_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim _Pisava As New FontDialog
        _Pisava.Font = _aTekst(sender.tag).font
        _Pisava.ShowDialog()
        _aTekst(sender.tag).font = _Pisava.Font
        _Pisava.Dispose()
        _Pisava = Nothing
    End Sub

    Private Sub Ozadje_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim _Ozadje As New ColorDialog
        ' The dialog opens on white rather than the current color. Only OK changes the textbox.
        _Ozadje.Color = Color.White
        If _Ozadje.ShowDialog() = DialogResult.OK Then _aTekst(sender.tag).backcolor = _Ozadje.Color
        _aTekst(sender.tag).refresh()
        _Ozadje.Dispose()
        _Ozadje = Nothing
    End Sub

    Private Sub FCOLOR_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim _FColor As New ColorDialog
        ' The foreground dialog opens on black. Cancel leaves the color unchanged.
        _FColor.Color = Color.Black
        If _FColor.ShowDialog() = DialogResult.OK Then _aTekst(sender.tag).forecolor = _FColor.Color
        _aTekst(sender.tag).refresh()
        _FColor.Dispose()
        _FColor = Nothing
    End Sub

    ''' <summary>
    ''' Closes without writing anything back, so all edits are lost.
    ''' </summary>
    Private Sub Gumb1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gumb1.Click
        Me.Close()
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Writes each textbox back into the row and then closes the form.
    ''' </summary>
    Private Sub Gumb0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gumb0.Click
        Dim _FontC As String

        For _cx As Integer = 0 To _objMojDTRowDRV("maxcol") - 1
            ' Rebuilds FontC in the same field order that Load parses. The Tag has its trailing
            ' semicolons trimmed, and exactly one ";" is appended. Tag "a;b" therefore ends the
            ' string with ";a;b;". On reload, Split adds an empty last field, so the Tag becomes
            ' "a;b;", and this trim keeps the string from growing.
            _FontC = (_aTekst(_cx).Font.Name & ";" & _aTekst(_cx).Font.size & ";" & IIf(_aTekst(_cx).Font.bold = True, "True", "False") & ";" & IIf(_aTekst(_cx).Font.italic = True, "True", "False") & ";" & IIf(_aTekst(_cx).Font.underline = True, "True", "False") & ";" & ColorTranslator.ToWin32(_aTekst(_cx).backcolor) & ";" & ColorTranslator.ToWin32(_aTekst(_cx).forecolor) & ";" & _aTekst(_cx).tag.ToString.TrimEnd(";"c) & ";")
            _objMojDTRowDRV("FontC" & _cx + 1) = _FontC
            _objMojDTRowDRV("Col" & _cx + 1) = _aTekst(_cx).text
        Next
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Applies one chosen background color to every textbox, starting the dialog on white.
    ''' </summary>
    Private Sub _objbtnBVsi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objbtnBVsi.Click
        Dim _Ozadje As New ColorDialog
        _Ozadje.Color = Color.White
        If _Ozadje.ShowDialog() = DialogResult.OK Then
            For _cx As Integer = 0 To _aTekst.Count - 1
                _aTekst(_cx).backcolor = _Ozadje.Color
                _aTekst(_cx).refresh()
            Next
        End If
        _Ozadje.Dispose()
        _Ozadje = Nothing
    End Sub


    Private Sub _objbtnFVsi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objbtnFVsi.Click
        Dim _FColor As New ColorDialog
        ' Unlike the single-column F button, this dialog starts on white. OK sets the text color
        ' of every textbox.
        _FColor.Color = Color.White

        If _FColor.ShowDialog() = DialogResult.OK Then
            For _cx As Integer = 0 To _aTekst.Count - 1
                _aTekst(_cx).forecolor = _FColor.Color
                _aTekst(_cx).refresh()
            Next
        End If
        _FColor.Dispose()
        _FColor = Nothing
    End Sub

End Class
