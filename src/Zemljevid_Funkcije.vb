''' <summary>
''' Opens a modal map window (Zemljevid), either for one address or for a customer filter the user
''' picks in a PreglediPogoji dialog. _OdpriZemljevid hands the map the country, place, street and
''' post values directly. _ZemljevidStrank sizes and fills the filter dialog from the
''' P_PRODAJEGRAF_Zemlj settings rows and shows it. Only when it is confirmed does it build a WHERE
''' condition and a branch flag and pass them to _RisiZemljevidStrank, which shows a maximised map
''' with the address fields blank.
''' </summary>
Module Zemljevid_Funkcije
    Public Sub _OdpriZemljevid(ByVal _sDrzava As String, ByVal _sKraj As String, ByVal _sUlica As String, ByVal _sPosta As String)
        Dim _oZemlejvid As New Zemljevid

        _oZemlejvid.StartPosition = FormStartPosition.CenterParent
        _oZemlejvid._sDrzava = _sDrzava
        _oZemlejvid._sKraj = _sKraj
        _oZemlejvid._sUlica = _sUlica
        _oZemlejvid._sPosta = _sPosta

        _oZemlejvid.ShowDialog()

    End Sub


    ''' <summary>
    ''' iz pogleda se pozove ob straniN_Button4_Click, na zemljevidu se prebarvajo države, kraji, pošte in ulice glede na petke,
    ''' po želji pa tudi glede na vneseno poslovalnico in bq
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub _ZemljevidStrank()
        Dim _loPreglejPogoj As New PreglediPogoji
        Dim _osTitleTekst As String = ""
        Dim _osTitleTekstDatum As String = ""
        Dim _oSKraj As String = ""
        Dim _bPoPoslovlanicah As Boolean = False
        Dim _sWhere As String

        Try
            _loPreglejPogoj._sTabelaDic = "P_PRODAJEGRAF_Zemlj"

            Using _oHdBase As New HDABase("D", 120)
                'pobere vse podatke forme
                _oHdBase._sSQL = "select * from " & _loPreglejPogoj._sTabelaDic & " where tip='P_Forma'"
                _oHdBase._FillDataReader()
                If _oHdBase._objDataReader.Read() Then
                    ' IIf evaluates both branches. A stored width larger than the MDI parent is
                    ' cut to the parent width minus 50, so Width 1400 in a 1200-wide parent
                    ' becomes 1150. The same rule applies to Height on the next line.
                    _loPreglejPogoj.Width = IIf(_oHdBase._objDataReader("Width") > _MDIParent.Width, _MDIParent.Width - 50, _oHdBase._objDataReader("Width"))
                    _loPreglejPogoj.Height = IIf(_oHdBase._objDataReader("Height") > _MDIParent.Height, _MDIParent.Height - 50, _oHdBase._objDataReader("Height"))
                    ' A Top of 0 centres the dialog vertically: parent height 800 and dialog
                    ' height 600 give Top 100. A dialog whose bottom would pass the parent is
                    ' moved up by its own height, or centred if that would go above 0. Otherwise
                    ' it is moved down by the status strip height.
                    If _loPreglejPogoj.Top = 0 Then
                        _loPreglejPogoj.Top = (_MDIParent.Height - _loPreglejPogoj.Height) / 2
                    ElseIf (_loPreglejPogoj.Top + _loPreglejPogoj.Height > _MDIParent.Height) Then
                        _loPreglejPogoj.Top = IIf(_loPreglejPogoj.Top - _loPreglejPogoj.Height < 0, (_MDIParent.Height - _loPreglejPogoj.Height) / 2, _loPreglejPogoj.Top - _loPreglejPogoj.Height)
                    Else
                        _loPreglejPogoj.Top = _loPreglejPogoj.Top + _loPreglejPogoj.StatusStrip1.Height
                    End If

                    If _loPreglejPogoj.Left = 0 Then
                        _loPreglejPogoj.Left = (_MDIParent.Width - _loPreglejPogoj.Width) / 2
                    Else
                        ' The dialog is kept at its Left unless its right edge would pass the
                        ' parent, in which case it is centred horizontally.
                        _loPreglejPogoj.Left = IIf(_loPreglejPogoj.Left + _loPreglejPogoj.Width > _MDIParent.Width, (_MDIParent.Width - _loPreglejPogoj.Width) / 2, _loPreglejPogoj.Left)
                    End If

                    _loPreglejPogoj.Text = _oHdBase._objDataReader("opis")

                End If
            End Using

            _Nalozi_HiText("P_HiText", _loPreglejPogoj._sTabelaDic, _loPreglejPogoj, False, Nothing, _loPreglejPogoj._objPanelZgornji, Nothing)
            _Nalozi_Check("P_CheckBox1", _loPreglejPogoj._sTabelaDic, _loPreglejPogoj, "P_CheckBoxGroupBox1", _loPreglejPogoj._objPanelZgornji)
            _Nalozi_Command("P_Button", _loPreglejPogoj._sTabelaDic, _loPreglejPogoj, Nothing, _loPreglejPogoj._objPanelSpodnji)


            ''nardi nastavitve ce je kaksen check box na formi
            _Pocisti_Hitext(_loPreglejPogoj)


            'daj Where vse pogoje ce je risiti zemljevid
            'naredi pogoje preusmeritve
            _loPreglejPogoj._Preusmeritve()

            _loPreglejPogoj.ShowDialog()
            ' The Tag is upper-cased and stripped of "&" before comparing, so a value such as
            ' "&Naprej" also counts as confirmation.
            If Replace(_loPreglejPogoj.Tag.ToString().ToUpper, "&", "") = "NAPREJ" Then
                _osTitleTekst = _Vrni_IndexHItext(0, _loPreglejPogoj)._Vsebina
                _osTitleTekstDatum = _Vrni_IndexHItext(1, _loPreglejPogoj)._Vsebina
                Dim _ldDatum As Date
                If _osTitleTekstDatum <> "" Then
                    ' The text is converted to Date by the implicit VB conversion. Text that
                    ' cannot be converted throws, and the Catch below logs it.
                    _ldDatum = _osTitleTekstDatum
                    _oSKraj = "  dne:" & _ldDatum
                Else
                    _oSKraj = "  dne:" & FormatDateTime(Now.Date, DateFormat.ShortDate)
                End If

                _bPoPoslovlanicah = _VrniVred_ChekBox(0, "P_CheckBox1", _loPreglejPogoj)
                ' _sWhere is passed in without a value. _RisiZemljevidStrank gets whatever
                ' _Skupni_pogoj leaves in it.
                _Skupni_pogoj(_loPreglejPogoj, "<<>>", _sWhere, "", "")
                _RisiZemljevidStrank(_sWhere, _bPoPoslovlanicah)

            End If
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString(), False)
        Finally
            ' Finally runs on every path, including after a logged exception, so the dialog is
            ' closed and disposed every time.
            _loPreglejPogoj.Close()
            _loPreglejPogoj.Dispose()
            _loPreglejPogoj = Nothing
        End Try
    End Sub

    Public Sub _RisiZemljevidStrank(ByVal _sWhere As String, ByVal _bPoPoslovalnicah As Boolean)
        Dim _oZemlejvid As New Zemljevid

        _oZemlejvid.StartPosition = FormStartPosition.CenterParent
        ' The address fields are cleared so the map is driven only by _sWhere and the branch flag.
        _oZemlejvid._sDrzava = ""
        _oZemlejvid._sKraj = ""
        _oZemlejvid._sUlica = ""
        _oZemlejvid._sPosta = ""
        _oZemlejvid._sWhere = _sWhere
        _oZemlejvid._bUpostevajPoslov = _bPoPoslovalnicah
        _oZemlejvid.WindowState = FormWindowState.Maximized
        _oZemlejvid.StartPosition = FormStartPosition.CenterParent
        _oZemlejvid.ShowDialog()
        ' Dispose runs once the modal map window has been closed.
        _oZemlejvid.Dispose()

    End Sub

End Module
