' Builds a data-entry form at runtime from dictionary rows for the table named in _sTabelaDic,
' then reacts to edits in its HiText fields. _Azuriraj sizes the form and loads fields, radio
' buttons, check boxes and buttons, and _Preusmeritve then attaches this class's handlers to them,
' so _sTabelaDic must be set before _Azuriraj runs. On validation, some tables look up related
' values in the database or recalculate balance fields. A wired button hides the form and leaves
' its caption in Tag.
Imports Microsoft.Office.Interop
Imports CynoTia.mDic
Imports CynoTia.AppVars
Public Class ProdajaSplosna


    ''' <summary>
    ''' Used as the dictionary table name in the SQL of _Azuriraj and to choose branches in the
    ''' handlers; most comparisons are case-sensitive, and only the F4 check uppercases it.
    ''' </summary>
    Public _sTabelaDic As String
    Public _sStevilkaDok As String
    Public _objTmpDT As DataTable

    ''' <summary>
    ''' Lets Enter and Shift+Tab move between multiline fields, since there those keys would
    ''' otherwise act inside the text box; the F9, F3 and F4 branches take no action.
    ''' </summary>
    Public Sub _MojHiText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim _obThis As HiText = DirectCast(sender, HiText)

        If Not e Is Nothing Then

            If e.KeyCode = Keys.F9 Then

            ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter And e.Control = False And _
                _obThis._uTextBox.Multiline = True Then
                ' Enter without Ctrl in a multiline box moves focus forward in tab order.
                Me.ProcessTabKey(True)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.Tab And e.Shift And _
                _obThis._uTextBox.Multiline = True Then
                Me.ProcessTabKey(False)
            ElseIf e.KeyCode = System.Windows.Forms.Keys.F4 And UCase(_sTabelaDic) = "PREJODV" And UCase(_obThis._sDataField) = "VREDSTR" Then
            ElseIf e.KeyCode = Windows.Forms.Keys.F3 And (_sTabelaDic = "OBRINT" Or _sTabelaDic = "AVANSI" Or _sTabelaDic = "BPOROCI" Or _sTabelaDic = "BPOROCITOL" Or _sTabelaDic = "BPOROCISIT" Or _sTabelaDic = "PREJEMGOT") Then
            ElseIf e.KeyCode = Windows.Forms.Keys.F3 And _obThis._Sifrant.ToString = "" And (InStr(_obThis._sDataField, "zapobre") <> 0 Or InStr(_obThis._sDataField, "ZAPOBRE") <> 0) Then
            End If
        End If
    End Sub

    Public Sub _MojButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Stores the caption without its mnemonic marker, so "&Shrani" becomes "Shrani"; hiding
        ' rather than closing keeps the form and its Tag reachable for whoever showed it.
        Me.Tag = Replace(sender.TEXT.ToString, "&", "")

        Me.Hide()

    End Sub

    Public Sub _MojHiText_Click(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Public Sub _MojHiText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Late-bound Name check: only senders whose Name is "HiText", in any case, are
            ' handled.
            If sender.name.ToString.ToUpper = "HITEXT" Then
                Dim _obThis As HiText = DirectCast(sender, HiText)
                ' The value on entry is remembered so Validating can tell whether the field was
                ' changed.
                _obThis._StaraVred = _obThis._Vsebina
                sender = _obThis
                ToolStripStatusLabel1.Text = _obThis._Pomoc
            End If
        Catch ex As Exception
            _HisLog(ex.ToString, False)
            ' The new exception carries the original message and inner exception; the full text
            ' was logged just before.
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    Public Sub _MojHiText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Public Sub _MojHiText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Public Sub _MojHiText_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim _obThis As HiText = DirectCast(sender, HiText)
        ' For GLAVA, a changed SIFRA copies konec from the matching glava row into KONEC; if no
        ' row matches, KONEC keeps its value. Quotes are doubled so the value stays inside the SQL
        ' literal.
        If _obThis._sDataField = "SIFRA" And _obThis._Vsebina <> _obThis._StaraVred And _sTabelaDic = "GLAVA" Then
            'glava konec nastavim isto kot sifra
            Using _o As New HDABase("P", 120)
                _o._sSQL = "select konec from glava where sifra='" & Replace(_VAR("sifra", Me, Nothing), "'", "''") & "'"
                _o._FillDataReader()
                If _o._objDataReader.HasRows Then
                    _o._objDataReader.Read()
                    _VAR("KONEC", Me, JeNul(_o._objDataReader("konec"), ""))
                End If
            End Using
        ElseIf _obThis._sDataField.ToUpper = "ZAPOREDJE" And _obThis._StaraVred <> _obThis._Vsebina Then
            Exit Sub
        ElseIf (_obThis._sDataField.ToUpper = "DEVIZA" Or _obThis._sDataField.ToUpper = "DATUM") And _sTabelaDic = "TECAJ" Then
            Using _o As New HDABase("P", 120)
                ' For TECAJ, a stored rate for that date and currency overwrites the four fields
                ' with the saved values; with no match only SREDNJI is reset to 0.
                _o._sSQL = "SELECT * FROM TECAJ WHERE DATUM=" & _PretvoriV_SQLDatum(_VAR("DATUM", Me, Nothing)) & " and deviza='" & Replace(_VAR("DEVIZA", Me, Nothing), "'", "''") & "'"
                _o._FillDataReader()
                If _o._objDataReader.HasRows Then
                    _o._objDataReader.Read()
                    _VAR("DEVIZA", Me, _o._objDataReader("DEVIZA"))
                    _VAR("ENOTA", Me, _o._objDataReader("ENOTA"))
                    _VAR("DATUM", Me, _o._objDataReader("DATUM"))
                    _VAR("SREDNJI", Me, _o._objDataReader("SREDNJI"))
                Else
                    _VAR("SREDNJI", Me, 0)
                End If
            End Using
        ElseIf (_obThis._sDataField.ToUpper = "IMEVAL" Or _obThis._sDataField.ToUpper = "LETO" Or _obThis._sDataField.ToUpper = "MESEC") And _sTabelaDic = "CS_TECAJCARINSKI" Then
            Using _o As New HDABase("P", 120)

                ' Val reads only leading digits, so "7a" gives 7 and a blank gives 0, which keeps
                ' the numeric SQL valid.
                _o._sSQL = "SELECT * FROM CS_TECAJCARINSKI WHERE MESEC=" & Val(_VAR("MESEC", Me, Nothing)) & " AND LETO=" & Val(_VAR("LETO", Me, Nothing)) & " and IMEVAL='" & Replace(_VAR("IMEVAL", Me, Nothing), "'", "''") & "'"
                _o._FillDataReader()
                If _o._objDataReader.HasRows Then
                    _o._objDataReader.Read()
                    _VAR("IMEVAL", Me, _o._objDataReader("IMEVAL"))
                    _VAR("ENOTA", Me, _o._objDataReader("ENOTA"))
                    _VAR("MESEC", Me, _o._objDataReader("MESEC"))
                    _VAR("LETO", Me, _o._objDataReader("LETO"))
                    _VAR("SREDNJI", Me, _o._objDataReader("SREDNJI"))
                Else
                    _VAR("SREDNJI", Me, 0)
                End If
            End Using
        ElseIf _sTabelaDic = "BPOROCI" Then
            If _obThis._sDataField.ToUpper = "GNAKAZILO" Or _obThis._sDataField.ToUpper = "SNAKAZILO" Or _obThis._sDataField.ToUpper = "KNAKAZILO" _
            Or _obThis._sDataField.ToUpper = "CNAKAZILO" Or _obThis._sDataField.ToUpper = "TNAKAZILO" Then
                ' SUMNAKAZIL is written first because the BOSTANEK formula reads it back. Example:
                ' ZSTANJE 100, GZNESEK 50, GNAKAZILO 30 and the rest 0 give SUMNAKAZIL 30 and
                ' BOSTANEK 120.
                _VAR("SUMNAKAZIL", Me, CDbl(_VAR("GNAKAZILO", Me, Nothing)) + CDbl(_VAR("KNAKAZILO", Me, Nothing)) + CDbl(_VAR("CNAKAZILO", Me, Nothing)) _
               + CDbl(_VAR("SNAKAZILO", Me, Nothing)) + CDbl(_VAR("TNAKAZILO", Me, Nothing)))

                _VAR("BOSTANEK", Me, CDbl(_VAR("ZSTANJE", Me, Nothing)) + CDbl(_VAR("GZNESEK", Me, Nothing)) _
                + CDbl(_VAR("KZNESEK", Me, Nothing)) + CDbl(_VAR("CZNESEK", Me, Nothing)) + CDbl(_VAR("tZNESEK", Me, Nothing)) - CDbl(_VAR("SUMNAKAZIL", Me, Nothing)))
            ElseIf _obThis._sDataField.ToUpper = "GZNESEK" Or _obThis._sDataField.ToUpper = "KZNESEK" Or _obThis._sDataField.ToUpper = "CZNESEK" Or _obThis._sDataField.ToUpper = "TZNESEK" Then
                ' A changed ZNESEK field updates only BSTANJE, which subtracts no transfers;
                ' BOSTANEK keeps its value until a NAKAZILO field is validated.
                _VAR("BSTANJE", Me, CDbl(_VAR("ZSTANJE", Me, Nothing)) + CDbl(_VAR("GZNESEK", Me, Nothing)) _
                   + CDbl(_VAR("KZNESEK", Me, Nothing)) + CDbl(_VAR("CZNESEK", Me, Nothing)) + CDbl(_VAR("TZNESEK", Me, Nothing)))
            ElseIf _obThis._sDataField.ToUpper = "STEVILKA1" And _obThis._Vsebina <> _obThis._StaraVred Then
            End If
        End If
    End Sub


    Public Sub _Azuriraj()


        Using _obCommand As New HDABase("D", 120)
            'Preberem velikost meni

            _obCommand._sSQL = "select * from " & _sTabelaDic & " where tip='P_Forma'"
            _obCommand._FillDataReader()
            ' Only the first P_Forma row is used; with none, size, position and title stay
            ' unchanged.
            If _obCommand._objDataReader.Read Then
                ' A stored size larger than the parent is capped at the parent size less 50. For
                ' example, a parent width of 1000 and a stored width of 1200 give 950.
                Me.Width = IIf(_obCommand._objDataReader("Width") > _MDIParent.Width, _MDIParent.Width - 50, _obCommand._objDataReader("Width"))
                Me.Height = IIf(_obCommand._objDataReader("Height") > _MDIParent.Height, _MDIParent.Height - 50, _obCommand._objDataReader("Height"))
                ' A Top of 0 centres the form vertically, so a parent height of 800 and a form
                ' height of 600 give 100. A form that overflows is moved up by its own height, or
                ' to 0 if that would go negative. Otherwise it is shifted down by the status strip
                ' height.
                If Me.Top = 0 Then
                    Me.Top = (_MDIParent.Height - Me.Height) / 2
                ElseIf Me.Top + Me.Height > _MDIParent.Height Then
                    Me.Top = IIf(Me.Top - Me.Height < 0, (Me.Height - Me.Height) / 2, Me.Top - Me.Height)
                Else
                    Me.Top = Me.Top + StatusStrip1.Height
                End If
                If Me.Left = 0 Then
                    ' Left is centred when it is 0 or when the form would run past the parent's
                    ' right edge.
                    Me.Left = (_MDIParent.Width - Me.Width) / 2
                Else
                    Me.Left = IIf(Me.Left + Me.Width > _MDIParent.Width, (_MDIParent.Width - Me.Width) / 2, Me.Left)
                End If
                Me.Text = _obCommand._objDataReader("opis")
            End If
        End Using


        ' Fields, options and check boxes go into the upper panel and buttons into the lower one.
        Call _Nalozi_HiText("P_HiText", _sTabelaDic, Me, False, Nothing, _objPanelZgornji, Nothing)


        Call _Nalozi_Option("P_RadioButton1", _sTabelaDic, Me, "P_RadioButtonGroupBox1", _objPanelZgornji)
        Call _Nalozi_Option("P_RadioButton2", _sTabelaDic, Me, "P_RadioButtonGroupBox2", _objPanelZgornji)
        Call _Nalozi_Option("P_RadioButton3", _sTabelaDic, Me, "P_RadioButtonGroupBox3", _objPanelZgornji)

        Call _Nalozi_Check("P_CheckBox1", _sTabelaDic, Me, "P_CheckBoxGroupBox1", _objPanelZgornji)
        Call _Nalozi_Check("P_CheckBox2", _sTabelaDic, Me, "P_CheckBoxGroupBox2", _objPanelZgornji)
        Call _Nalozi_Check("P_CheckBox3", _sTabelaDic, Me, "P_CheckBoxGroupBox3", _objPanelZgornji)
        'Nalozi gumbe
        Call _Nalozi_Command("P_Button", _sTabelaDic, Me, Nothing, _objPanelSpodnji)

        ' Handlers can be attached only after the loaders above have created the controls they
        ' find.
        Call _Preusmeritve()
        StatusStrip1.Top = Me.Height - StatusStrip1.Height - 35
    End Sub

    Sub _Preusmeritve()

        Dim _ObControl As Windows.Forms.Control()
        Try
            ' With searchAllChildren set to True, Find matches by control Name at every depth, so
            ' fields inside the panels are included.
            _ObControl = Me.Controls.Find("HiText", True)
            If _ObControl.GetLength(0) > 0 Then
                Dim i As Integer
                For i = 0 To _ObControl.Length - 1
                    ' DirectCast throws if a control named "HiText" is not actually a HiText.
                    Dim _obThis As HiText = DirectCast(_ObControl(i), HiText)
                    ' Each call attaches the handlers again, so calling this twice would run every
                    ' handler twice per event.
                    AddHandler _obThis._KeyDown, AddressOf _MojHiText_KeyDown
                    AddHandler _obThis._Validating, AddressOf _MojHiText_Validating
                    AddHandler _obThis._Click, AddressOf _MojHiText_Click
                    AddHandler _obThis._GotFocus, AddressOf _MojHiText_GotFocus
                    AddHandler _obThis._LostFocus, AddressOf _MojHiText_LostFocus
                    AddHandler _obThis._MouseDown, AddressOf _MojHiText_MouseDown
                Next i
            End If

            ' Only controls whose Name is "Button" get the click handler that hides the form.
            _ObControl = Me.Controls.Find("Button", True)
            If _ObControl.GetLength(0) > 0 Then
                Dim i As Integer
                For i = 0 To _ObControl.Length - 1
                    Dim _obThis As Button = DirectCast(_ObControl(i), Button)

                    AddHandler _obThis.Click, AddressOf _MojButton_Click

                Next i
            End If

        Catch ex As Exception
            _HisLog(ex.ToString, False)
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            _ObControl = Nothing
        End Try
    End Sub

    Private Sub ProdajaSplosna_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub ProdajaSplosna_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The first focused field is VREDSTR for PREJODV, RACUN for AVANSI, and otherwise the
        ' HiText at index 0.
        If _sTabelaDic = "PREJODV" Then
            _VrniHitext("VREDSTR", Me).Focus()
        ElseIf _sTabelaDic = "AVANSI" Then
            _VrniHitext("RACUN", Me).Focus()
        Else
            _Vrni_IndexHItext(0, Me).Focus()
        End If
    End Sub

    Private Sub ProdajaSplosna_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


    End Sub

    Private Sub _objPanelZgornji_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles _objPanelZgornji.Paint

    End Sub
End Class
