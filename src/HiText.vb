Imports System.ComponentModel

''' <summary>
''' Input field that mDic._Nalozi_HiText builds from one dictionary row. Left to right it holds the
''' caption, the text box (or the check box), the code-list button and the code description. F3 in
''' the field or a click on the button opens SifrantF3All on _Sifrant; a code typed by hand is
''' checked against _Sifrant when the field is left. Every event is raised with the HiText as
''' sender, and forms find the fields by the Name "HiText".
''' </summary>
Public Class HiText
    Inherits System.Windows.Forms.UserControl

    Public Event _KeyDown As KeyEventHandler
    Public Event _Validating As CancelEventHandler
    Public Event _Click As EventHandler
    Public Event _GotFocus As EventHandler
    Public Event _LostFocus As EventHandler
    Public Event _MouseDown As MouseEventHandler
    Public Event _TextChanged As EventHandler

    Public _uTextBox As New TextBox
    Public _ulblOpis As New Label
    Public _ulblOpisSifre As New Label
    Public _uGumb As New Button
    Public _uConCheckBox As New CheckBox
    Public ListBox2 As New ListBox                      ' seznam predlogov pod poljem, polni ga forma

    Public _sDataField As String = ""                   ' stolpec ali pogoj, po katerem polje najde _VAR
    Public _sFormula As String = ""
    Public _bObvezno As Boolean
    Public _bCheckBox As Boolean                        ' polje je kljukica
    Public _bDovoliNovoSifro As Boolean                 ' šifra, ki je ni v šifrantu, je dovoljena
    Public _bJePregled As Boolean
    Public _bLblSpodaj As Boolean                       ' opis šifre je pod poljem
    Public _sTmpVsebina As String
    Public _sRTZamenjava1 As String = ""                ' nadomesti <<RTZAMENJAVA1>> v _Select
    Public _objSifDT As DataTable                       ' vrstice zadnjega iskanja šifre

    Private _bEnabled As Boolean = True
    Private _sF3DetaljiUserSP As String = ""
    Private _sF3Orderby As String = ""
    Private _nIndex As Integer
    Private _sInit As String
    Private _bJeDatum As Boolean
    Private _bJeUra As Boolean
    Private _sNumberFormat As String
    Private _sPomoc As String
    Private _nPoravnava As Short
    Private _sSelect As String = ""
    Private _sSifrant As String = ""
    Private _nSirinaOpisa As Integer = 50
    Private _nSirinaOpisaPolja As Integer = 100
    Private _nSirinaVnosa As Integer = 50
    Private _objStaraVred As Object
    Private _nSteviloDecimalk As Short
    Private _sVrniOpis As String = ""
    Private _sVrniPolje As String = ""

    Private _sVnosVsebina As String = ""                ' vsebina ob vstopu v polje
    Private _sPreverjenaVsebina As String = ""          ' zadnja šifra, ki je bila najdena ali izbrana
    Private _sZavrnjenaVsebina As String = ""           ' zadnja šifra, ki je bila zavrnjena
    Private _nVisinaBrezListe As Integer               ' višina brez seznama predlogov
    Private _bSeznamOdprt As Boolean

    Public Sub New()
        Me.Name = "HiText"
        Me.Margin = New Padding(0)
        Me.Size = New Size(422, 22)

        _ulblOpis.AutoSize = False
        _ulblOpis.TextAlign = ContentAlignment.MiddleLeft
        _ulblOpis.Size = New Size(_nSirinaOpisa, 22)

        _uTextBox.Width = _nSirinaVnosa
        _uTextBox.TabIndex = 0
        _uTextBox.CausesValidation = False

        _uGumb.Text = "..."
        _uGumb.Padding = New Padding(0)
        _uGumb.Font = New Font("Arial", 7)
        _uGumb.Size = New Size(24, 21)
        _uGumb.TabStop = False
        _uGumb.CausesValidation = False
        _uGumb.Visible = False

        _ulblOpisSifre.AutoSize = False
        _ulblOpisSifre.TextAlign = ContentAlignment.MiddleLeft
        _ulblOpisSifre.BorderStyle = BorderStyle.Fixed3D
        _ulblOpisSifre.Size = New Size(_nSirinaOpisaPolja, 22)

        _uConCheckBox.Size = New Size(20, 22)
        _uConCheckBox.TabIndex = 1
        _uConCheckBox.CausesValidation = False
        _uConCheckBox.Visible = False

        ListBox2.Height = 82
        ListBox2.TabStop = False
        ListBox2.CausesValidation = False
        ListBox2.Visible = False

        Me.Controls.AddRange(New Control() {_ulblOpis, _uTextBox, _uGumb, _ulblOpisSifre, _uConCheckBox, ListBox2})

        AddHandler _uTextBox.KeyDown, AddressOf _uTextBox_KeyDown
        AddHandler _uTextBox.TextChanged, AddressOf _Vnos_TextChanged
        AddHandler _uTextBox.Click, AddressOf _Vnos_Click
        AddHandler _uTextBox.GotFocus, AddressOf _Vnos_GotFocus
        AddHandler _uTextBox.LostFocus, AddressOf _Vnos_LostFocus
        AddHandler _uTextBox.MouseDown, AddressOf _Vnos_MouseDown
        AddHandler _ulblOpis.MouseDown, AddressOf _Vnos_MouseDown

        AddHandler _uConCheckBox.KeyDown, AddressOf _uConCheckBox_KeyDown
        AddHandler _uConCheckBox.CheckedChanged, AddressOf _Vnos_TextChanged
        AddHandler _uConCheckBox.Click, AddressOf _Vnos_Click
        AddHandler _uConCheckBox.GotFocus, AddressOf _Vnos_GotFocus
        AddHandler _uConCheckBox.LostFocus, AddressOf _Vnos_LostFocus
        AddHandler _uConCheckBox.MouseDown, AddressOf _Vnos_MouseDown

        AddHandler _uGumb.Click, AddressOf _uGumb_Click
        AddHandler ListBox2.VisibleChanged, AddressOf ListBox2_VisibleChanged
        AddHandler ListBox2.Click, AddressOf ListBox2_Click
        AddHandler ListBox2.KeyDown, AddressOf ListBox2_KeyDown

        _PremakniElemente()
    End Sub

#Region "Lastnosti"

    Public Property _CheckBox() As Boolean
        Get
            Return _bCheckBox
        End Get
        Set(ByVal value As Boolean)
            ' The check box takes the place of the text box; _Vsebina is then "True" or "False".
            _bCheckBox = value
            _uConCheckBox.Visible = value
            _uTextBox.Visible = Not value
        End Set
    End Property

    ''' <summary>
    ''' False locks the input parts; the caption and description stay as they are.
    ''' </summary>
    Public Property _Enabled() As Boolean
        Get
            Return _bEnabled
        End Get
        Set(ByVal value As Boolean)
            _bEnabled = value
            _uTextBox.Enabled = value
            _uConCheckBox.Enabled = value
            _uGumb.Enabled = value
        End Set
    End Property

    Public Property _F3DetaljiUserSP() As String
        Get
            Return _sF3DetaljiUserSP
        End Get
        Set(ByVal value As String)
            _sF3DetaljiUserSP = value & ""
        End Set
    End Property

    Public Property _F3Orderby() As String
        Get
            Return _sF3Orderby
        End Get
        Set(ByVal value As String)
            _sF3Orderby = value & ""
        End Set
    End Property

    Public Property _Index() As Integer
        Get
            Return _nIndex
        End Get
        Set(ByVal value As Integer)
            _nIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Start value that mDic._Pocisti_Hitext puts back: "DATE", "TIME", a number or text.
    ''' </summary>
    Public Property _Init() As String
        Get
            Return _sInit
        End Get
        Set(ByVal value As String)
            _sInit = value
        End Set
    End Property

    Public Property _JeDatum() As Boolean
        Get
            Return _bJeDatum
        End Get
        Set(ByVal value As Boolean)
            _bJeDatum = value
        End Set
    End Property

    Public Property _JeUra() As Boolean
        Get
            Return _bJeUra
        End Get
        Set(ByVal value As Boolean)
            _bJeUra = value
        End Set
    End Property

    Public Property _NajvecjaDolzina() As Integer
        Get
            Return _uTextBox.MaxLength
        End Get
        Set(ByVal value As Integer)
            _uTextBox.MaxLength = value
        End Set
    End Property

    Public Property _NumberFormat() As String
        Get
            Return _sNumberFormat
        End Get
        Set(ByVal value As String)
            _sNumberFormat = value
        End Set
    End Property

    Public Property _Opis() As String
        Get
            Return _ulblOpis.Text
        End Get
        Set(ByVal value As String)
            _ulblOpis.Text = value
        End Set
    End Property

    Public Property _OpisSifre() As String
        Get
            Return _ulblOpisSifre.Text
        End Get
        Set(ByVal value As String)
            _ulblOpisSifre.Text = value
        End Set
    End Property

    Public Property _Pomoc() As String
        Get
            Return _sPomoc
        End Get
        Set(ByVal value As String)
            _sPomoc = value
        End Set
    End Property

    ''' <summary>
    ''' 0 text, 1 number (right-aligned), 2 check box, 3 multi-line text that keeps Enter.
    ''' </summary>
    Public Property _Poravnava() As Short
        Get
            Return _nPoravnava
        End Get
        Set(ByVal value As Short)
            _nPoravnava = value
            _uTextBox.Multiline = (value = 3)
            _uTextBox.AcceptsReturn = (value = 3)
            _uTextBox.ScrollBars = IIf(value = 3, ScrollBars.Vertical, ScrollBars.None)
            _uTextBox.TextAlign = IIf(value = 1, HorizontalAlignment.Right, HorizontalAlignment.Left)
        End Set
    End Property

    Public Property _Select() As String
        Get
            Return _sSelect
        End Get
        Set(ByVal value As String)
            _sSelect = value & ""
        End Set
    End Property

    Public Property _Sifrant() As String
        Get
            Return _sSifrant
        End Get
        Set(ByVal value As String)
            ' The lookup button shows only on a field with a code list.
            _sSifrant = value & ""
            _uGumb.Visible = (_sSifrant <> "")
        End Set
    End Property

    Public Property _SirinaOpisa() As Integer
        Get
            Return _nSirinaOpisa
        End Get
        Set(ByVal value As Integer)
            _nSirinaOpisa = value
            _ulblOpis.Width = value
        End Set
    End Property

    Public Property _SirinaOpisaPolja() As Integer
        Get
            Return _nSirinaOpisaPolja
        End Get
        Set(ByVal value As Integer)
            _nSirinaOpisaPolja = value
            _ulblOpisSifre.Width = value
        End Set
    End Property

    Public Property _SirinaVnosa() As Integer
        Get
            Return _nSirinaVnosa
        End Get
        Set(ByVal value As Integer)
            _nSirinaVnosa = value
            _uTextBox.Width = value
        End Set
    End Property

    Public Property _StaraVred() As Object
        Get
            Return _objStaraVred
        End Get
        Set(ByVal value As Object)
            _objStaraVred = value
        End Set
    End Property

    Public Property _SteviloDecimalk() As Short
        Get
            Return _nSteviloDecimalk
        End Get
        Set(ByVal value As Short)
            _nSteviloDecimalk = value
        End Set
    End Property

    Public Property _VrniOpis() As String
        Get
            Return _sVrniOpis
        End Get
        Set(ByVal value As String)
            _sVrniOpis = value & ""
        End Set
    End Property

    Public Property _VrniPolje() As String
        Get
            Return _sVrniPolje
        End Get
        Set(ByVal value As String)
            _sVrniPolje = value & ""
        End Set
    End Property

    ''' <summary>
    ''' The value as text. A check box gives "True" or "False". A date, time or number that is set
    ''' is shown in the current culture, numbers of a number field with _SteviloDecimalk decimals.
    ''' </summary>
    Public Property _Vsebina() As Object
        Get
            If _bCheckBox Then Return IIf(_uConCheckBox.Checked, "True", "False")
            Return _uTextBox.Text
        End Get
        Set(ByVal value As Object)
            If _bCheckBox Then
                _uConCheckBox.Checked = _JeResnica(value)
            ElseIf value Is Nothing OrElse IsDBNull(value) Then
                _uTextBox.Text = ""
            ElseIf TypeOf value Is Date Then
                Dim _dVrednost As Date = value
                If _bJeUra Then
                    _uTextBox.Text = FormatDateTime(_dVrednost, DateFormat.ShortTime)
                ElseIf _bJeDatum Or _dVrednost.TimeOfDay = TimeSpan.Zero Then
                    _uTextBox.Text = FormatDateTime(_dVrednost, DateFormat.ShortDate)
                Else
                    _uTextBox.Text = FormatDateTime(_dVrednost, DateFormat.GeneralDate)
                End If
            ElseIf _JeStevilka AndAlso Not TypeOf value Is String AndAlso IsNumeric(value) Then
                _uTextBox.Text = FormatNumber(value, _nSteviloDecimalk)
            Else
                _uTextBox.Text = CStr(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A number field: right-aligned, no code list and no "@" text format (the same test
    ''' _Nalozi_HiText uses before it starts the field at 0).
    ''' </summary>
    Friend ReadOnly Property _JeStevilka() As Boolean
        Get
            Return _nPoravnava = 1 And _sSifrant = "" And InStr(_sNumberFormat, "@") = 0
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Puts the parts side by side from the left; the description goes under the text box when
    ''' _bLblSpodaj, and the control grows to hold it.
    ''' </summary>
    Public Sub _PremakniElemente()
        Dim _nLevo As Integer

        _ulblOpis.Location = New Point(0, 0)
        _nLevo = _ulblOpis.Width
        _uTextBox.Location = New Point(_nLevo, 0)
        If Not _bCheckBox Then _nLevo += _uTextBox.Width
        _uGumb.Location = New Point(_nLevo, 0)
        _nLevo += _uGumb.Width
        If _bLblSpodaj Then
            _ulblOpisSifre.Location = New Point(_uTextBox.Left, _uTextBox.Bottom + 1)
            If Me.Height < _ulblOpisSifre.Bottom Then Me.Height = _ulblOpisSifre.Bottom
        Else
            _ulblOpisSifre.Location = New Point(_nLevo, 0)
            _nLevo += _ulblOpisSifre.Width
        End If
        _uConCheckBox.Location = New Point(_nLevo, 0)
        ListBox2.SetBounds(_uTextBox.Left, _uTextBox.Bottom, Math.Max(Me.Width - _uTextBox.Left, _uTextBox.Width), ListBox2.Height)
        _nVisinaBrezListe = Me.Height
    End Sub

    ''' <summary>
    ''' Focus that lands on the control itself (e.g. back after a refused validation) goes on to
    ''' the input.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        Focus()
    End Sub

    ''' <summary>
    ''' Focus goes to the input part, so the caret is in the text box.
    ''' </summary>
    Public Shadows Function Focus() As Boolean
        If _bCheckBox Then Return _uConCheckBox.Focus()
        Return _uTextBox.Focus()
    End Function

    ''' <summary>
    ''' Entering the field selects its input only when the form really made the field active; when
    ''' the field being left refused (e.Cancel) it stays there. Mono's ContainerControl goes on
    ''' to the child, validates the refusing field a second time and keeps that field's text box as
    ''' this control's active child.
    ''' </summary>
    Protected Overrides Sub [Select](ByVal directed As Boolean, ByVal forward As Boolean)
        Dim _objVsebnik As IContainerControl = Nothing
        If Parent IsNot Nothing Then _objVsebnik = Parent.GetContainerControl()
        If _objVsebnik IsNot Nothing Then
            _objVsebnik.ActiveControl = Me
            If _objVsebnik.ActiveControl IsNot Me Then Exit Sub
        End If
        If directed Then SelectNextControl(Nothing, forward, True, True, False)
    End Sub

    ''' <summary>
    ''' On Mono a refused validation can still leave another field's text box as this control's
    ''' active child; focus then goes to this field's own input instead of failing on it.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_SETFOCUS As Integer = &H7
        If m.Msg = WM_SETFOCUS AndAlso ActiveControl IsNot Nothing AndAlso Not Contains(ActiveControl) Then
            Focus()
            Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub

    Private Function _JeResnica(ByVal _objVrednost As Object) As Boolean
        If _objVrednost Is Nothing OrElse IsDBNull(_objVrednost) Then Return False
        If TypeOf _objVrednost Is Boolean Then Return _objVrednost
        Dim _sVrednost As String = Trim(CStr(_objVrednost))
        If IsNumeric(_sVrednost) Then Return CDbl(_sVrednost) <> 0
        Return _sVrednost.ToUpper = "TRUE"
    End Function

#Region "Šifrant"

    ''' <summary>
    ''' Opens SifrantF3All on _Sifrant with the typed text as the search. A chosen row writes its
    ''' _VrniPolje into the field, its _VrniOpis columns into the description and itself into
    ''' _objSifDT.
    ''' </summary>
    Private Sub _IzberiIzSifranta()
        Dim _objF3 As New SifrantF3All
        Try
            With _objF3
                ._sSifrant = _sSifrant
                ._sSifrantDIC = _sSifrant
                ._sVrniPolje = _sVrniPolje
                ._sVrniOpis = _sVrniOpis
                ._sOrderBy = _sF3Orderby
                ._sSql = _sSelect
                ._sRTZamenjava1 = _sRTZamenjava1
                ._sDetaljniUserStoredProcedure = _sF3DetaljiUserSP
                ._sIskaniNiz = _uTextBox.Text
                ._objTmpHiText = Me
                ._Lokacija = Me.PointToScreen(New Point(_uTextBox.Left, Me.Height))
                ._bEscPress = False
                .ShowDialog()
                If Not ._bEscPress Then
                    Dim _objVrstica As DataRowView = CType(.BindingSource1.Current, DataRowView)
                    If _objVrstica IsNot Nothing Then
                        Me._Vsebina = ._sVrniPoljeVrednost
                        _objSifDT = ._objF3DT.Clone()
                        _objSifDT.ImportRow(_objVrstica.Row)
                        _NapolniOpis(_objSifDT.Rows(0))
                        _sPreverjenaVsebina = _uTextBox.Text
                    End If
                End If
            End With
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.ToString, False)
        Finally
            _objF3.Close()
            _objF3.Dispose()
            _objF3 = Nothing
        End Try
        ' Later, once the form is enabled again after the dialog (Mono enables it only afterwards).
        BeginInvoke(New MethodInvoker(AddressOf _VrniFokus))
    End Sub

    ''' <summary>
    ''' Looks a typed code up in _Sifrant by _VrniPolje. False (after the message) when the code
    ''' is not there and new codes are not allowed. An empty field, an unchanged value and the
    ''' value last found or chosen are not looked up; a refused code is looked up each time, and a
    ''' refusal clears the description and what was found before it.
    ''' </summary>
    Private Function _PreveriSifro() As Boolean
        Dim _sKoda As String = _uTextBox.Text
        Dim _objDT As New DataTable

        If _sSifrant = "" Or _sVrniPolje = "" Then Return True
        If Trim(_sKoda) = "" Then
            _objSifDT = Nothing
            _sPreverjenaVsebina = ""
            If _sVrniOpis.ToUpper <> "XKEY" Then _ulblOpisSifre.Text = ""
            Return True
        End If
        If (_sKoda = _sVnosVsebina And _sKoda <> _sZavrnjenaVsebina) Or _sKoda = _sPreverjenaVsebina Then Return True

        Try
            Using _objBaza As New HDABase("P", 120)
                _objBaza._sSQL = "SELECT * FROM " & _sSifrant & " WHERE " & _sVrniPolje & "=@sKoda"
                _objBaza._OpenConnection()
                _objBaza._InitializeCommand()
                _objBaza._AddParameter("@sKoda", "NVARCHAR", -1, _sKoda)
                _objBaza._InitializeDataAdapter()
                _objBaza._objDataAdap.Fill(_objDT)
            End Using
        Catch ex As Exception
            ' A lookup that can't run does not hold the user in the field.
            HLovilecNapak._HisLog(ex.ToString, False)
            Return True
        End Try

        _objSifDT = _objDT
        If _objDT.Rows.Count > 0 Then
            _NapolniOpis(_objDT.Rows(0))
            _sPreverjenaVsebina = _sKoda
            Return True
        End If
        If _bDovoliNovoSifro Then
            If _sVrniOpis.ToUpper <> "XKEY" Then _ulblOpisSifre.Text = ""
            _sPreverjenaVsebina = _sKoda
            Return True
        End If

        If _sVrniOpis.ToUpper <> "XKEY" Then _ulblOpisSifre.Text = ""
        _sVnosVsebina = ""
        _sPreverjenaVsebina = ""
        ' The focus given back after the message enters the field again with this code.
        _sZavrnjenaVsebina = _sKoda
        _MojMsg(Prevodi._Prevedi("ŠIFRA: ") & _sKoda & Prevodi._Prevedi(" NE OBSTAJA!"), "NAPAKA", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, _sKoda, "")
        Return False
    End Function

    ''' <summary>
    ''' The description shows the _VrniOpis columns of the row, one ";"-separated column a line.
    ''' XKEY and XNAPOLNI are markers, not columns; with no column named the description stays.
    ''' </summary>
    Private Sub _NapolniOpis(ByVal _objVrstica As DataRow)
        Dim _sOpis As String = ""
        Dim _bStolpec As Boolean = False

        For Each _sStolpec As String In Split(_sVrniOpis, ";")
            _sStolpec = Trim(_sStolpec)
            If _sStolpec = "" Or _sStolpec.ToUpper = "XKEY" Or _sStolpec.ToUpper = "XNAPOLNI" Then Continue For
            If _bStolpec Then _sOpis &= vbCrLf
            _bStolpec = True
            If _objVrstica.Table.Columns.Contains(_sStolpec) Then _sOpis &= _objVrstica(_sStolpec).ToString()
        Next
        If _bStolpec Then _ulblOpisSifre.Text = _sOpis
    End Sub

#End Region

#Region "Dogodki"

    Private Sub _uTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        RaiseEvent _KeyDown(Me, e)
        If e.Handled Then Exit Sub

        If e.KeyCode = Keys.F3 And e.Modifiers = Keys.None And _sSifrant <> "" Then
            e.SuppressKeyPress = True
            _IzberiIzSifranta()
        End If
    End Sub

    Private Sub _uConCheckBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        RaiseEvent _KeyDown(Me, e)
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the whole field (the parts inside don't validate on their own). A
    ''' date or number that parses is shown in its format (a number field refuses any other text),
    ''' a typed code is looked up, and only then the form's _Validating runs, so it sees the
    ''' description and _objSifDT of the code.
    ''' </summary>
    Private Sub HiText_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Validating
        Dim _sVrednost As String = _uTextBox.Text

        If _bCheckBox Then
            RaiseEvent _Validating(Me, e)
            Exit Sub
        End If

        If _bJeDatum And Trim(_sVrednost) <> "" And IsDate(_sVrednost) Then
            Me._Vsebina = CDate(_sVrednost).Date
        ElseIf _JeStevilka And Trim(_sVrednost) <> "" And IsNumeric(_sVrednost) Then
            Me._Vsebina = CDbl(_sVrednost)
        ElseIf _JeStevilka Then
            ' A number field takes numbers only: the forms' rules convert its value with CDbl.
            _MojMsg(Prevodi._Prevedi("Napačen podatek!  Vrednost ") & Replace(_Opis, ":", "") & Prevodi._Prevedi(" mora biti številka!"), "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Replace(_Opis, ":", ""), "")
            e.Cancel = True
            _uTextBox.SelectAll()
            BeginInvoke(New MethodInvoker(AddressOf _VrniFokus))
            Exit Sub
        End If

        If Not _PreveriSifro() Then
            e.Cancel = True
            _uTextBox.SelectAll()
        Else
            RaiseEvent _Validating(Me, e)
        End If
        ' After a message box shown while refusing, Mono does not give the focus back by itself.
        If e.Cancel Then BeginInvoke(New MethodInvoker(AddressOf _VrniFokus))
    End Sub

    Private Sub _VrniFokus()
        Focus()
    End Sub

    Private Sub _Vnos_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent _TextChanged(Me, e)
    End Sub

    Private Sub _Vnos_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent _Click(Me, e)
    End Sub

    Private Sub _Vnos_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent _GotFocus(Me, e)
    End Sub

    Private Sub _Vnos_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent _LostFocus(Me, e)
    End Sub

    Private Sub _Vnos_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        RaiseEvent _MouseDown(Me, e)
    End Sub

    Private Sub _uGumb_Click(ByVal sender As Object, ByVal e As EventArgs)
        If _sSifrant <> "" Then _IzberiIzSifranta()
    End Sub

    Private Sub HiText_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        _sVnosVsebina = _uTextBox.Text
    End Sub

    Private Sub HiText_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
        ListBox2.Visible = False
    End Sub

    ''' <summary>
    ''' The suggestion list is drawn over the fields below it; when it closes, the control goes
    ''' back to the height _PremakniElemente gave it.
    ''' </summary>
    Private Sub ListBox2_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        If ListBox2.Visible Then
            _bSeznamOdprt = True
            Me.BringToFront()
        ElseIf _bSeznamOdprt Then
            _bSeznamOdprt = False
            Me.Height = _nVisinaBrezListe
        End If
    End Sub

    ''' <summary>
    ''' A chosen suggestion "SIFRA; naziv" puts its code into the field.
    ''' </summary>
    Private Sub _IzberiPredlog()
        If ListBox2.SelectedItem Is Nothing Then Exit Sub
        Me._Vsebina = Trim(Split(ListBox2.SelectedItem.ToString, ";")(0))
        ListBox2.Visible = False
        _uTextBox.Focus()
    End Sub

    Private Sub ListBox2_Click(ByVal sender As Object, ByVal e As EventArgs)
        _IzberiPredlog()
    End Sub

    Private Sub ListBox2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            _IzberiPredlog()
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            ListBox2.Visible = False
            _uTextBox.Focus()
        End If
    End Sub

#End Region

End Class
