' A Windows Forms dialog whose size, caption and input controls come from dictionary rows in the
' table named by _sTabelaDic. _Azuriraj sizes and places the form, loads text fields, option
' groups and check groups into the upper panel and buttons into the lower one, then attaches
' handlers and clears the fields. The toolstrip applies bold, underline, text colour and
' background colour to the first RichTextBox found on the form. Enter and the arrow keys become
' tab moves on HiText and CheckBox controls, and Escape closes the form. Closing restores the
' global _gsDBF to the value captured when the form was created.
Partial Public Class SplosnaRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be set before _Azuriraj and before the form is shown. It goes into the SQL text
    ''' unchanged, and the Shown handler compares it to choose the first focused field.
    ''' </summary>
    Public _sTabelaDic As String = "" 'ime tabele iz katere berem komponente

#Region "Inicializacije"

    ''' <summary>
    ''' Reads the first dictionary row whose tip equals _sTip. If no row matches, size, position and
    ''' caption stay as the designer left them.
    ''' </summary>
    Sub _Azuriraj_SAMOForma(Optional _sTip As String = "P_Forma")

        Using objDic As New HDABase("D", 120)

            ' Single quotes are doubled, so a value containing a quote stays one SQL string
            ' literal.
            objDic._sSQL = "select * from " & _sTabelaDic & " where tip='" & Replace(_sTip, "'", "''") & "'"
            objDic._FillDataReader()

            If objDic._objDataReader.Read() Then
                ' The stored width is capped before scaling. For example, a stored 900 with a
                ' parent 800 wide becomes 750, and a _gnVelikostFonta of 1.2 then makes it 900.
                Width = IIf(objDic._objDataReader("Width") > _MDIParent.Width, _MDIParent.Width - 50, objDic._objDataReader("Width"))
                Height = IIf(objDic._objDataReader("Height") > _MDIParent.Height, _MDIParent.Height - 50, objDic._objDataReader("Height"))

                Width = Width * _gnVelikostFonta
                Height = Height * _gnVelikostFonta

                ' A Top of 0 counts as "not set", and the form is centred vertically. For example,
                ' a parent 800 high and a form 400 high give a Top of 200.
                If Top = 0 Then
                    'če ni določena koordinata
                    Top = (_MDIParent.Height - Height) / 2
                Else
                    If Top + Height > _MDIParent.Height Then
                        ' If the form would run past the parent's bottom edge, it moves up by its
                        ' own height. When that would be negative, the expression evaluates to 0.
                        Top = IIf(Top - Height < 0, (Height - Height) / 2, Top - Height)
                    Else
                        ' A form that fits is pushed down by the status strip's height.
                        Top = Top + StatusStrip1.Height
                    End If
                End If

                If Left = 0 Then
                    'če ni določena koordinata
                    Left = (_MDIParent.Width - Width) / 2
                Else
                    ' A form that would overflow the right edge is centred horizontally. Otherwise
                    ' it keeps its Left.
                    Left = IIf(Left + Width > _MDIParent.Width, (_MDIParent.Width - Width) / 2, Left)
                End If

                ' The caption comes from the opis column, passed through _Prevedi.
                Text = _Prevedi(objDic._objDataReader("opis"))
            End If

        End Using
    End Sub


    'javno 
    Sub _Azuriraj()

        ' The order matters: the form is sized first, then the controls are created, and only then
        ' can _Preusmeritve find them by name and attach handlers. Calling _Azuriraj a second time
        ' attaches every handler again, so each event would run its handler twice.
        _Azuriraj_SAMOForma()

        _Nalozi_HiText("P_HiText", _sTabelaDic, Me, False, Nothing, _objPanelZgornji, Nothing)

        ' Each radio-button tip is paired with its own group-box tip, giving three independent
        ' option groups.
        _Nalozi_Option("P_RadioButton1", _sTabelaDic, Me, "P_RadioButtonGroupBox1", _objPanelZgornji)
        _Nalozi_Option("P_RadioButton2", _sTabelaDic, Me, "P_RadioButtonGroupBox2", _objPanelZgornji)
        _Nalozi_Option("P_RadioButton3", _sTabelaDic, Me, "P_RadioButtonGroupBox3", _objPanelZgornji)

        _Nalozi_Check("P_CheckBox1", _sTabelaDic, Me, "P_CheckBoxGroupBox1", _objPanelZgornji)
        _Nalozi_Check("P_CheckBox2", _sTabelaDic, Me, "P_CheckBoxGroupBox2", _objPanelZgornji)
        _Nalozi_Check("P_CheckBox3", _sTabelaDic, Me, "P_CheckBoxGroupBox3", _objPanelZgornji)
        ' Buttons go to the lower panel, not the upper one.
        _Nalozi_Command("P_Button", _sTabelaDic, Me, Nothing, _objPanelSpodnji)

        SuspendLayout()
        ResumeLayout(False)

        _Preusmeritve()

        ' Fields are cleared only after the handlers are attached.
        _Pocisti_Hitext(Me)

        'Status 
        StatusStrip1.Top = Me.Height - StatusStrip1.Height - 35

    End Sub

    ''' <summary>
    ''' Controls.Find with True searches every nested control and matches by Name, not by type. Only
    ''' controls named exactly "HiText", "Button" or "RichTextBox" get handlers. Any exception is
    ''' logged through _HisLog and swallowed, and handlers attached before it stay in place.
    ''' </summary>
    Sub _Preusmeritve()

        Try

            Dim arrControls() As Control
            Dim kontrola As HiText

            arrControls = Me.Controls.Find("HiText", True)
            If arrControls.GetLength(0) > 0 Then
                For i As Integer = 0 To arrControls.Length - 1
                    ' An implicit cast. A control named "HiText" of another type throws here, and
                    ' the Catch below handles it.
                    kontrola = arrControls(i)
                    AddHandler kontrola._KeyDown, AddressOf _MojHiText_KeyDown
                    AddHandler kontrola._Validating, AddressOf _MojHiText_Validating
                    AddHandler kontrola._Click, AddressOf _MojHiText_Click
                    AddHandler kontrola._GotFocus, AddressOf _MojHiText_GotFocus
                    AddHandler kontrola._LostFocus, AddressOf _MojHiText_LostFocus
                    AddHandler kontrola._MouseDown, AddressOf _MojHiText_MouseDown
                Next
            End If


            arrControls = Me.Controls.Find("Button", True)
            If arrControls.GetLength(0) > 0 Then
                Dim _objButton As Button
                For i As Integer = 0 To arrControls.Length - 1
                    _objButton = arrControls(i)
                    AddHandler _objButton.Click, AddressOf _MojButton_Click
                Next
            End If

            arrControls = Me.Controls.Find("RichTextBox", True)
            If arrControls.GetLength(0) > 0 Then
                Dim _objControl As RichTextBox
                For i As Integer = 0 To arrControls.Length - 1
                    _objControl = arrControls(i)
                    AddHandler _objControl.SelectionChanged, AddressOf _MojRTB_SelectionChanged
                Next
            End If

        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString(), False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds only the designer controls. Dictionary-driven content waits for _Azuriraj.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub InitializeComponent()
        Me._objPanelSpodnji = New System.Windows.Forms.Panel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me._objPanelZgornji = New System.Windows.Forms.Panel()
        Me._objTS = New System.Windows.Forms.ToolStrip()
        Me._objTSCBImeFonta = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me._objTSCBVelikostFonta = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me._objTSBBold = New System.Windows.Forms.ToolStripButton()
        Me._objTSBItalic = New System.Windows.Forms.ToolStripButton()
        Me._objTSBUnderline = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me._objTSBOzadje = New System.Windows.Forms.ToolStripButton()
        Me._objTSBBPisave = New System.Windows.Forms.ToolStripButton()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me._objPanelSpodnji.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me._objPanelZgornji.SuspendLayout()
        Me._objTS.SuspendLayout()
        Me.SuspendLayout()
        '
        '_objPanelSpodnji
        '
        Me._objPanelSpodnji.Controls.Add(Me.StatusStrip1)
        Me._objPanelSpodnji.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._objPanelSpodnji.Location = New System.Drawing.Point(0, 235)
        Me._objPanelSpodnji.Name = "_objPanelSpodnji"
        Me._objPanelSpodnji.Size = New System.Drawing.Size(698, 66)
        Me._objPanelSpodnji.TabIndex = 2
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Info
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 44)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(698, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip2"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoToolTip = True
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToolStripStatusLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(49, 17)
        Me.ToolStripStatusLabel1.Text = "Pomoč"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_objPanelZgornji
        '
        Me._objPanelZgornji.Controls.Add(Me._objTS)
        Me._objPanelZgornji.Dock = System.Windows.Forms.DockStyle.Fill
        Me._objPanelZgornji.Location = New System.Drawing.Point(0, 0)
        Me._objPanelZgornji.Name = "_objPanelZgornji"
        Me._objPanelZgornji.Size = New System.Drawing.Size(698, 235)
        Me._objPanelZgornji.TabIndex = 3
        '
        '_objTS
        '
        Me._objTS.Dock = System.Windows.Forms.DockStyle.None
        Me._objTS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._objTSCBImeFonta, Me.ToolStripSeparator3, Me._objTSCBVelikostFonta, Me.ToolStripSeparator2, Me._objTSBBold, Me._objTSBItalic, Me._objTSBUnderline, Me.ToolStripSeparator1, Me._objTSBOzadje, Me._objTSBBPisave})
        Me._objTS.Location = New System.Drawing.Point(0, 0)
        Me._objTS.Name = "_objTS"
        Me._objTS.Size = New System.Drawing.Size(526, 25)
        Me._objTS.TabIndex = 12
        Me._objTS.Text = "ToolStrip1"
        '
        '_objTSCBImeFonta
        '
        Me._objTSCBImeFonta.AutoSize = False
        Me._objTSCBImeFonta.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objTSCBImeFonta.Name = "_objTSCBImeFonta"
        Me._objTSCBImeFonta.Size = New System.Drawing.Size(195, 24)
        Me._objTSCBImeFonta.Sorted = True
        Me._objTSCBImeFonta.Text = "Arial"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AutoSize = False
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(30, 25)
        '
        '_objTSCBVelikostFonta
        '
        Me._objTSCBVelikostFonta.AutoSize = False
        Me._objTSCBVelikostFonta.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objTSCBVelikostFonta.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me._objTSCBVelikostFonta.Name = "_objTSCBVelikostFonta"
        Me._objTSCBVelikostFonta.Size = New System.Drawing.Size(40, 24)
        Me._objTSCBVelikostFonta.Text = "10"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AutoSize = False
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(30, 25)
        '
        '_objTSBBold
        '
        Me._objTSBBold.CheckOnClick = True
        Me._objTSBBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me._objTSBBold.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objTSBBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._objTSBBold.Name = "_objTSBBold"
        Me._objTSBBold.Size = New System.Drawing.Size(23, 22)
        Me._objTSBBold.Text = "B"
        '
        '_objTSBItalic
        '
        Me._objTSBItalic.CheckOnClick = True
        Me._objTSBItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me._objTSBItalic.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objTSBItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._objTSBItalic.Name = "_objTSBItalic"
        Me._objTSBItalic.Size = New System.Drawing.Size(23, 22)
        Me._objTSBItalic.Text = "I"
        '
        '_objTSBUnderline
        '
        Me._objTSBUnderline.CheckOnClick = True
        Me._objTSBUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me._objTSBUnderline.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objTSBUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._objTSBUnderline.Name = "_objTSBUnderline"
        Me._objTSBUnderline.Size = New System.Drawing.Size(23, 22)
        Me._objTSBUnderline.Text = "U"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(30, 25)
        '
        '_objTSBOzadje
        '
        Me._objTSBOzadje.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me._objTSBOzadje.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objTSBOzadje.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._objTSBOzadje.Name = "_objTSBOzadje"
        Me._objTSBOzadje.Size = New System.Drawing.Size(57, 22)
        Me._objTSBOzadje.Text = "Ozadje"
        '
        '_objTSBBPisave
        '
        Me._objTSBBPisave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me._objTSBBPisave.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objTSBBPisave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._objTSBBPisave.Name = "_objTSBBPisave"
        Me._objTSBBPisave.Size = New System.Drawing.Size(28, 22)
        Me._objTSBBPisave.Text = "A_"
        '
        'SplosnaRTF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(698, 301)
        Me.Controls.Add(Me._objPanelZgornji)
        Me.Controls.Add(Me._objPanelSpodnji)
        Me.KeyPreview = True
        Me.Name = "SplosnaRTF"
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me._objPanelSpodnji.ResumeLayout(False)
        Me._objPanelSpodnji.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me._objPanelZgornji.ResumeLayout(False)
        Me._objPanelZgornji.PerformLayout()
        Me._objTS.ResumeLayout(False)
        Me._objTS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region "Standardni dogodki forme"


    ''' <summary>
    ''' Field initialisers run during construction, so this holds _gsDBF as it was when the form was
    ''' created.
    ''' </summary>
    Private _sOLDDBFPath As String = _gsDBF

    Private Sub Splosna_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Changes made to _gsDBF while this form was open do not outlast it.
        _gsDBF = _sOLDDBFPath
    End Sub

    ''' <summary>
    ''' KeyPreview is True, so the form sees keys before the focused control does. The control type
    ''' is compared by its exact name, so a subclass of CheckBox would not match. A HiText whose
    ''' _Poravnava is 3 keeps Enter and the arrow keys for itself.
    ''' </summary>
    Private Sub Splosna_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Dim _sAktiven As String = ActiveControl.GetType().Name

        If e.KeyCode = Keys.Enter Then

            If _sAktiven = "HiText" Then
                If DirectCast(ActiveControl, HiText)._Poravnava <> 3 Then
                    ' SuppressKeyPress stops the control from also receiving the key, and the
                    ' queued TAB moves focus to the next control.
                    e.SuppressKeyPress = True
                    e.Handled = True
                    SendKeys.Send("{TAB}")
                End If
            ElseIf _sAktiven = "CheckBox" Then
                e.SuppressKeyPress = True
                e.Handled = True
                SendKeys.Send("{TAB}")
            End If


        ElseIf e.KeyCode = Keys.Down Then

            If _sAktiven = "HiText" Then
                If DirectCast(ActiveControl, HiText)._Poravnava <> 3 Then
                    e.SuppressKeyPress = True
                    e.Handled = True
                    SendKeys.Send("{TAB}")
                End If
            ElseIf _sAktiven = "CheckBox" Then
                e.SuppressKeyPress = True
                e.Handled = True
                SendKeys.Send("{TAB}")
            End If


        ElseIf e.KeyCode = Keys.Up Then


            If _sAktiven = "HiText" Then
                If DirectCast(ActiveControl, HiText)._Poravnava <> 3 Then

                    e.SuppressKeyPress = True
                    e.Handled = True
                    ' Shift+Tab moves focus to the previous control.
                    SendKeys.Send("+{TAB}")
                End If
            ElseIf _sAktiven = "CheckBox" Then

                e.SuppressKeyPress = True
                e.Handled = True
                SendKeys.Send("+{TAB}")
            End If


        ElseIf e.KeyCode = Keys.Escape Then

            ' Tag is emptied before closing, so Tag is blank after Escape.
            Me.Tag = ""
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Four dictionary tables get a fixed starting field. Every other table focuses the first
    ''' enabled HiText.
    ''' </summary>
    Private Sub ProdajaSplosna_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        If Me._sTabelaDic = "PREJODV" Then
            _VrniHitext("PROCSTR", Me).Focus()
        ElseIf Me._sTabelaDic = "AVANSI" Then
            _VrniHitext("RACUN", Me).Focus()
        ElseIf Me._sTabelaDic = "INVENTURAKNJ" Then
            _VrniHitext("IKOLICINA", Me).Focus()
        ElseIf Me._sTabelaDic = "HITRABLAGAJNA_VRSTICA" Then
            _VrniHitext("KOLICINA", Me).Focus()
        Else
            ' The search runs only if _Vrni_IndexHItext finds a field at index 0.
            If _Vrni_IndexHItext(0, Me) IsNot Nothing Then

                Dim arrControls() As Control = Me.Controls.Find("HiText", True)
                If arrControls.GetLength(0) > 0 Then
                    Dim _objControl As HiText
                    For i As Integer = 0 To arrControls.Length - 1
                        _objControl = arrControls(i)
                        ' Find returns controls in tree order, and the first enabled one gets
                        ' focus.
                        If _objControl._Enabled Then
                            _objControl.Focus()
                            Exit For
                        End If
                    Next
                End If

            End If
        End If

    End Sub


    ''' <summary>
    ''' Fills the font-name list with installed family names. Sorted is True, so the list stays
    ''' alphabetical.
    ''' </summary>
    Private Sub Splosna_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim oFonti As New Drawing.Text.InstalledFontCollection


        For Each oFont As FontFamily In oFonti.Families
            _objTSCBImeFonta.Items.Add(oFont.Name)
        Next

    End Sub

    Private Sub _objPanelZgornji_Paint(sender As Object, e As PaintEventArgs) Handles _objPanelZgornji.Paint

    End Sub

    Private Sub _objPanelSpodnji_Paint(sender As Object, e As PaintEventArgs) Handles _objPanelSpodnji.Paint

    End Sub

    ''' <summary>
    ''' Sets the text colour of the first RichTextBox. The dialog opens preset to the colour of the
    ''' current selection.
    ''' </summary>
    Private Sub _objTSBBPisave_Click(sender As Object, e As EventArgs) Handles _objTSBBPisave.Click

        Dim arrControls() As Control = Me.Controls.Find("RichTextBox", True)

        ColorDialog1.Color = DirectCast(arrControls(0), RichTextBox).SelectionColor
        ColorDialog1.ShowDialog()

        If arrControls.Length > 0 Then
            ' A selection is required. With nothing selected, a message is shown and the colour is
            ' not changed.
            If DirectCast(arrControls(0), RichTextBox).SelectedText.Length > 0 Then
                DirectCast(arrControls(0), RichTextBox).SelectionColor = ColorDialog1.Color
            Else
                _MojMsg("NAJPREJ OZNAČI TEKST!", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, "", "")
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same flow as the text-colour button, but for the selection's background colour.
    ''' </summary>
    Private Sub _objTSBOzadje_Click(sender As Object, e As EventArgs) Handles _objTSBOzadje.Click

        Dim arrControls() As Control = Me.Controls.Find("RichTextBox", True)

        ColorDialog1.Color = DirectCast(arrControls(0), RichTextBox).SelectionBackColor
        ColorDialog1.ShowDialog()

        If arrControls.Length > 0 Then
            If DirectCast(arrControls(0), RichTextBox).SelectedText.Length > 0 Then
                DirectCast(arrControls(0), RichTextBox).SelectionBackColor = ColorDialog1.Color
            Else
                _MojMsg("NAJPREJ OZNAČI TEKST!", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, "", "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles underline by rebuilding the style from Regular. Bold and italic are kept, and
    ''' underline is added only if it was absent. For example, a Bold|Underline selection becomes
    ''' Bold. Strikeout is always dropped.
    ''' </summary>
    Private Sub _objTSBUnderline_Click(sender As Object, e As EventArgs) Handles _objTSBUnderline.Click

        Dim arrControls() As Control

        Dim oStil As FontStyle = FontStyle.Regular

        arrControls = Me.Controls.Find("RichTextBox", True)
        If arrControls.Length > 0 Then

            If DirectCast(arrControls(0), RichTextBox).SelectedText.Length > 0 Then

                With DirectCast(arrControls(0), RichTextBox)

                    ' SelectionFont is Nothing when the selection mixes fonts. In that case
                    ' nothing is changed.
                    If .SelectionFont Is Nothing Then Exit Sub
                    If .SelectionFont.Bold Then
                        oStil = oStil Or FontStyle.Bold
                    End If

                    If .SelectionFont.Italic Then
                        oStil = oStil Or FontStyle.Italic
                    End If

                    If .SelectionFont.Underline = False Then
                        oStil = oStil Or FontStyle.Underline
                    End If

                    .SelectionFont = New Font(.SelectionFont, oStil)

                End With
            Else
                _MojMsg("NAJPREJ OZNAČI TEKST!", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, "", "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles bold with the same rebuild. For example, an italic, non-bold selection becomes
    ''' Bold|Italic, and a bold one loses Bold.
    ''' </summary>
    Private Sub _objTSBBold_Click(sender As Object, e As EventArgs) Handles _objTSBBold.Click

        Dim arrControls() As Control

        Dim oStil As FontStyle = FontStyle.Regular

        arrControls = Me.Controls.Find("RichTextBox", True)
        If arrControls.Length > 0 Then

            If DirectCast(arrControls(0), RichTextBox).SelectedText.Length > 0 Then

                With DirectCast(arrControls(0), RichTextBox)

                    If .SelectionFont Is Nothing Then Exit Sub
                    If .SelectionFont.Bold = False Then
                        oStil = oStil Or FontStyle.Bold
                    End If

                    If .SelectionFont.Italic Then
                        oStil = oStil Or FontStyle.Italic
                    End If

                    If .SelectionFont.Underline Then
                        oStil = oStil Or FontStyle.Underline
                    End If

                    .SelectionFont = New Font(.SelectionFont, oStil)

                End With
            Else
                _MojMsg("NAJPREJ OZNAČI TEKST!", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, "", "")
            End If
        End If

    End Sub

#End Region


End Class
