' Runs a data-entry dialog whose behaviour depends on the table key in _sTabelaDic. The
' constructor attaches no field handlers; _Azuriraj does that through _Preusmeritve, linking every
' control named HiText or Button to the handlers below. On entering a field, its value is saved in
' _StaraVred. Validating compares the field against that saved value to decide whether to
' recompute related values through _VAR; for CENIKKUP it also reads price data from BLAGO. Buttons
' and Escape store a caption in Me.Tag and hide the form, so the instance and its Tag stay
' reachable after the dialog disappears.
Imports CynoTia.mClassApl
Imports System.ComponentModel
Imports System.Windows.Forms
Imports CynoTia.HLovilecNapak
Imports CynoTia.mDIc

Public Class ProdajaVzdrzevanje
    ''' <summary>
    ''' Table key compared against literal names in _MojHiText_Validating and the Shown handler to
    ''' choose recalculation rules and the first focused field; Shown compares it case-sensitively,
    ''' while the CENIKKUP branch of Validating upper-cases it first.
    ''' </summary>
    Public _sTabelaDic As String
    Public _sStevilkaDok As String
    Public _sTmpSifra As String
    Public _objTmpDT As DataTable
    ''' <summary>
    ''' Escape inside a field closes the form outright, unlike the form-level KeyDown handler, which
    ''' hides it and sets Tag to "Prekini"; the HiText branch casts the sender but takes no further
    ''' action.
    ''' </summary>
    Public Sub _MojHiText_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf sender.name = "HiText" Then
            Dim _objHiText As HiText
            _objHiText = CType(sender, HiText)

        End If
    End Sub
    ''' <summary>
    ''' Every sender named Button gets its caption, without the "&amp;" accelerator marker, stored
    ''' in Tag; the form hides only for PREKINI, NAPREJ or PORAZDELI, matched case-insensitively.
    ''' </summary>
    Public Sub _MojHiText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If sender.name.ToString.ToUpper = "BUTTON" Then
            Me.Tag = Replace((sender.TEXT).ToString, "&", "")
            If Replace((sender.TEXT).ToString.ToUpper, "&", "") = "PREKINI" Then
                Me.Hide()
            ElseIf Replace((sender.TEXT).ToString.ToUpper, "&", "") = "NAPREJ" Then
                Me.Hide()
            ElseIf Replace((sender.TEXT).ToString.ToUpper, "&", "") = "PORAZDELI" Then
                Me.Hide()
            End If
        End If
    End Sub
    Public Sub _MojHiText_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            If sender.name.ToString.ToUpper = "HITEXT" Then
                Dim _objHiText As HiText

                ' Saving the current content as _StaraVred lets _MojHiText_Validating detect
                ' whether the user changed the value while the field had focus.
                _objHiText = CType(sender, HiText)
                _objHiText._StaraVred = _objHiText._Vsebina
                sender = _objHiText
                ToolStripStatusLabel1.Text = _objHiText._Pomoc

            End If

        Catch ex As Exception
            ' The full exception text, including its stack trace, goes to the log; the rethrown
            ' exception keeps only the message and the inner exception.
            _HisLog(ex.ToString(), False)
            Throw New Exception(ex.Message, ex.InnerException)

        End Try

    End Sub
    Public Sub _MojHiText_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Public Sub _MojHiText_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Public Sub _MojHiText_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim dVrednost As Double
        Dim _objHiText As HiText

        Try

            If sender.name.ToString.ToUpper = "HITEXT" Then
                _objHiText = CType(sender, HiText)

                ' PREJODV keeps znesek equal to dznesek divided by faktor, whichever of the two
                ' was edited; for example, dznesek 100 with faktor 4 gives znesek 25.
                If _sTabelaDic = "PREJODV" Then
                    If _objHiText._sDataField = "DZNESEK" Then
                        dVrednost = _VAR("faktor", Me, Nothing)
                        ' A zero factor would make the division fail or return an infinity, so the
                        ' amount is copied through unchanged instead.
                        If dVrednost <> 0 Then
                            _VAR("znesek", Me, CDbl(_objHiText._Vsebina) / dVrednost)
                        Else
                            _VAR("znesek", Me, _objHiText._Vsebina)
                        End If
                    ElseIf _objHiText._sDataField = "FAKTOR" Then
                        dVrednost = _VAR("dznesek", Me, Nothing)
                        ' Same zero guard as above, this time on the freshly typed factor: dznesek
                        ' 100 with faktor 0 leaves znesek at 100.
                        If CDbl(_objHiText._Vsebina) <> 0 Then
                            _VAR("znesek", Me, dVrednost / CDbl(_objHiText._Vsebina))
                        Else
                            _VAR("znesek", Me, dVrednost)
                        End If
                    End If
                ElseIf UCase(_sTabelaDic) = "CENIKKUP" Then

                    If UCase(_objHiText._sDataField) = "SIFRABLAGA" Then
                        ' uzpize podatke
                        Using _objHDABaseBlago = New HDABase("P", 120)

                            ' Quotes in the typed code are doubled so the value stays a single SQL
                            ' string literal; the left join keeps the BLAGO row even when blagoloc
                            ' has no match.
                            _objHDABaseBlago._sSQL = _
                                "SELECT " & _
                                                                            "cenik1," & _
                                                                            "ZNABCENA, " & _
                                                                            "zprocdavka, " & _
                                                                            "CENIK1zddv " & _
                                                                            "FROM BLAGO b left join blagoloc bl on b.sifrablaga=bl.sifrablagal " & _
                                                                            " WHERE " & _
                                                                            "SIFRABLAGA='" & Replace(_objHiText._Vsebina, "'", "''") & "'"
                            _objHDABaseBlago._FillDataReader()

                            ' With no matching row, ZNABCENA, cenik1 and CENAZDDV keep whatever
                            ' values they already held.
                            If _objHDABaseBlago._objDataReader.HasRows Then
                                _objHDABaseBlago._objDataReader.Read()
                                _VAR("ZNABCENA", Me, jeNul(_objHDABaseBlago._objDataReader("ZNABCENA"), 0))
                                _VAR("cenik1", Me, jeNul(_objHDABaseBlago._objDataReader("CENIK1"), 0))
                                ' Gross price is cenik1 plus tax: cenik1 10 at ZPROCDAVKA 22 gives
                                ' 10 × 1.22 = 12.2; jeNul is given 0 as the fallback for both
                                ' columns.
                                _VAR("CENAZDDV", Me, jeNul(_objHDABaseBlago._objDataReader("CENIK1"), 0) * (1 + jeNul(_objHDABaseBlago._objDataReader("ZPROCDAVKA"), 0) / 100))

                            End If

                        End Using
                        ' CENA is reset from cenik1 only when the code actually changed, so
                        ' re-validating the same code keeps a price the user has edited.
                        If Not (_objHiText._Vsebina = _objHiText._StaraVred) Then
                            _VAR("CENA", Me, jeNul(_VAR("cenik1", Me, Nothing), 0))
                        End If

                        ' Margin is a percentage over the purchase price: CENA 12 with znabcena 10
                        ' gives (12 − 10) / 10 × 100 = 20; a zero purchase price yields 0 instead
                        ' of dividing by zero.
                        If _VAR("znabcena", Me, Nothing) <> 0 Then
                            _VAR("marza", Me, (_VAR("CENA", Me, Nothing) - _VAR("znabcena", Me, Nothing)) / _VAR("znabcena", Me, Nothing) * 100)
                        Else
                            _VAR("marza", Me, 0)
                        End If
                    ElseIf UCase(_objHiText._sDataField) = "CENA" And _objHiText._Vsebina <> "" And Not (_objHiText._Vsebina = _objHiText._StaraVred) Then
                        Using _objHDABaseBlago = New HDABase("P", 120)
                            _objHDABaseBlago._sSQL = _
                                                                                    "SELECT " & _
                                                                                                                                "cenik1," & _
                                                                                                                                "ZNABCENA, " & _
                                                                                                                                "zprocdavka, " & _
                                                                                                                                "CENIK1zddv " & _
                                                                                                                                "FROM BLAGO b left join blagoloc bl on b.sifrablaga=bl.sifrablagal" & _
                                                                                                                                " WHERE " & _
                                                                                                                                "SIFRABLAGA='" & Replace(_VAR("SIFRABLAGA", Me, Nothing), "'", "''") & "'"
                            _objHDABaseBlago._FillDataReader()

                            If _objHDABaseBlago._objDataReader.HasRows Then
                                _objHDABaseBlago._objDataReader.Read()
                                ' Gross is derived from the typed net price and the item's tax
                                ' rate: 10 at 22 % gives 12.2; without a matching row CENAZDDV is
                                ' left as it was.
                                _VAR("CENAZDDV", Me, _objHiText._Vsebina * (1 + jeNul(_objHDABaseBlago._objDataReader("ZPROCDAVKA"), 0) / 100))
                            End If

                        End Using

                        If _VAR("znabcena", Me, Nothing) <> 0 Then
                            ' Margin here uses the typed content directly rather than the stored
                            ' CENA value; the formula and the zero guard match the SIFRABLAGA
                            ' branch.
                            _VAR("marza", Me, (_objHiText._Vsebina - _VAR("znabcena", Me, Nothing)) / _VAR("znabcena", Me, Nothing) * 100)
                        Else
                            _VAR("marza", Me, 0)
                        End If
                    ElseIf UCase(_objHiText._sDataField) = "CENAZDDV" And _objHiText._Vsebina <> "" Then
                        ' When the HBLAGAJNA global is true, net price and margin are recomputed
                        ' even if the gross price did not change.
                        If CType(_VARGLOB("HBLAGAJNA", "L", Nothing, False, Nothing), Boolean) Or Not (_objHiText._Vsebina = _objHiText._StaraVred) Then
                            Using _objHDABaseBlago = New HDABase("P", 120)
                                _objHDABaseBlago._sSQL = _
                                                                                        "SELECT " & _
                                                                                                                                    "cenik1," & _
                                                                                                                                    "ZNABCENA, " & _
                                                                                                                                    "zprocdavka, " & _
                                                                                                                                    "CENIK1zddv " & _
                                                                                                                                    "FROM BLAGO b left join blagoloc bl on b.sifrablaga=bl.sifrablagal " & _
                                                                                                                                    "WHERE " & _
                                                                                                                                    "SIFRABLAGA='" & Replace(_VAR("SIFRABLAGA", Me, Nothing), "'", "''") & "'"
                                _objHDABaseBlago._FillDataReader()

                                If _objHDABaseBlago._objDataReader.HasRows Then
                                    _objHDABaseBlago._objDataReader.Read()
                                    ' Net price is gross divided by (1 + rate / 100): 12.2 at 22 %
                                    ' gives 12.2 / 1.22 = 10.
                                    _VAR("CENA", Me, _objHiText._Vsebina / (1 + jeNul(_objHDABaseBlago._objDataReader("ZPROCDAVKA"), 0) / 100))
                                End If
                                ' Margin is recalculated inside the Using block, from the CENA
                                ' value just set or from the previous one when no row was found.
                                If _VAR("znabcena", Me, Nothing) <> 0 Then
                                    _VAR("marza", Me, (_VAR("CENA", Me, Nothing) - _VAR("znabcena", Me, Nothing)) / _VAR("znabcena", Me, Nothing) * 100)
                                Else
                                    _VAR("marza", Me, 0)
                                End If

                            End Using
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            _HisLog(ex.ToString(), False)
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            ' The reference is cleared even when an exception is rethrown.
            _objHiText = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Handlers are attached once per call, so calling this twice makes every field and button
    ''' event run its handler twice.
    ''' </summary>
    Public Sub _Azuriraj()
        _Preusmeritve()
        ' The status strip is placed 35 pixels above the form's bottom edge, measured from its
        ' outer height.
        StatusStrip1.Top = Me.Height - StatusStrip1.Height - 35
    End Sub
    Public Sub _Preusmeritve()
        Dim mojeKontrole() As Control
        Dim ACTMojButton As Button
        Dim ACTMojHiText As HiText

        Try
            Dim _ihc As Integer

            ' Controls.Find looks through nested containers too, but it matches only controls
            ' whose Name is HiText, so a field under any other name gets none of these handlers.
            mojeKontrole = Me.Controls.Find("HiText", True)
            If mojeKontrole.GetLength(0) > 0 Then
                For _ihc = 0 To mojeKontrole.Length - 1
                    ' The cast fails if a control named HiText is not of type HiText; the
                    ' exception is logged and rethrown.
                    ACTMojHiText = CType(mojeKontrole(_ihc), HiText)
                    AddHandler ACTMojHiText._KeyDown, AddressOf _MojHiText_KeyDown
                    AddHandler ACTMojHiText._Validating, AddressOf _MojHiText_Validating
                    AddHandler ACTMojHiText._Click, AddressOf _MojHiText_Click
                    AddHandler ACTMojHiText._GotFocus, AddressOf _MojHiText_GotFocus
                    AddHandler ACTMojHiText._LostFocus, AddressOf _MojHiText_LostFocus
                    AddHandler ACTMojHiText._MouseDown, AddressOf _MojHiText_MouseDown
                Next
            End If

            ' Only controls named Button are wired to _MojButton_Click; other buttons keep
            ' whatever handlers the designer gave them.
            mojeKontrole = Me.Controls.Find("Button", True)
            If mojeKontrole.GetLength(0) > 0 Then
                For _ihc = 0 To mojeKontrole.Length - 1
                    ACTMojButton = CType(mojeKontrole(_ihc), Button)
                    AddHandler ACTMojButton.Click, AddressOf _MojButton_Click
                Next
            End If


        Catch ex As Exception
            _HisLog(ex.ToString(), False)
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            ACTMojButton = Nothing
            ACTMojHiText = Nothing
        End Try

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs)


    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Public Sub _MojButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Captions are matched case-sensitively here, unlike the upper-cased comparison in
        ' _MojHiText_Click.
        If Replace(sender.text, "&", "") = "Blago" Then
            Me.Tag = "Blago"
            ' Blago opens the item lookup for the current sifrablaga and leaves the form shown;
            ' Tag becomes Blago.
            _Sifget("BLAGO", "sifrablaga", Me, _VAR("sifrablaga", Me, Nothing), False, True, "", "")
        ElseIf Replace(sender.text, "&", "") = "Tiskalnik" Then

        Else
            ' Any other caption, Tiskalnik excepted, is stored in Tag and hides the form, as in
            ' _MojHiText_Click.
            Me.Tag = Replace(sender.text, "&", "")
            Me.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Escape anywhere the form sees the key marks the dialog as cancelled with Tag Prekini and
    ''' hides it.
    ''' </summary>
    Private Sub ProdajaVzdrzevanje_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Tag = "Prekini"
            Me.Hide()
        End If
    End Sub

    Private Sub ProdajaVzdrzevanje_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub ProdajaVzdrzevanje_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Chooses the first field to focus from the table key; GPARAMHB starts at index 1 instead
        ' of 0, and an unlisted key leaves focus where the form put it.
        If _sTabelaDic = "PREJODV" Or _sTabelaDic = "INTRASTAT" Then
            _Vrni_IndexHItext(0, Me).Focus()
        ElseIf _sTabelaDic = "INTRRACPR" Then
            _VrniHitext("TARIFNAST", Me).Focus()
        ElseIf _sTabelaDic = "GRUPPROC" Then
            _VrniHitext("SIFRAGRUPE", Me).Focus()
        ElseIf _sTabelaDic = "CENIKKUP" Then
            _VrniHitext("SIFRABLAGA", Me).Focus()
        ElseIf _Left(_sTabelaDic, 3) = "GN_" Or _sTabelaDic = "PROGINF" Or _sTabelaDic = "PROGGLOBNAST" Or _Left(_sTabelaDic, 6) = "INTRA_" Then
            _Vrni_IndexHItext(0, Me).Focus()
        ElseIf _sTabelaDic = "HRACUN" Then
            _Vrni_IndexHItext(0, Me).Focus()
        ElseIf _sTabelaDic = "GPARAMHB" Then
            _Vrni_IndexHItext(1, Me).Focus()

        End If
    End Sub

    Private Sub StatusStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles StatusStrip1.ItemClicked

    End Sub

    Private Sub _objPanelZgornji_Paint(sender As Object, e As PaintEventArgs) Handles _objPanelZgornji.Paint

    End Sub
End Class
