''' <summary>
''' The mail of the received orders: Outlook's mail folders, and the inbox (EPostaInbox) from which
''' a received mail is kept with the order it belongs to.
''' </summary>
Module ePosta

    ''' <summary>
    ''' The mail folder named _sIme (case ignored) below _objMapa, searched folder by folder in depth;
    ''' _objMapa Nothing searches Outlook's whole store. _nNivo is the depth of _objMapa (0 for the
    ''' store). Nothing when there is no such folder.
    ''' </summary>
    Public Function GetFolderByName(ByVal _sIme As String, ByVal _objMapa As Outlook.MAPIFolder, ByVal _nNivo As Integer) As Outlook.MAPIFolder
        Dim _objMape As Outlook.Folders
        Dim _objNajdena As Outlook.MAPIFolder
        If _objMapa Is Nothing Then
            Dim _objOutlook As Outlook.Application = CreateObject("Outlook.Application")
            _objMape = _objOutlook.GetNamespace("MAPI").Folders
        Else
            _objMape = _objMapa.Folders
        End If
        For Each _objPodmapa As Outlook.MAPIFolder In _objMape
            If String.Compare(_objPodmapa.Name, _sIme, True) = 0 Then Return _objPodmapa
            _objNajdena = GetFolderByName(_sIme, _objPodmapa, _nNivo + 1)
            If _objNajdena IsNot Nothing Then Return _objNajdena
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The mail folder of the received documents: the user's setting FOLDERDOKUMENTOV (NASTAVITVE),
    ''' "Narocila" when he has none.
    ''' </summary>
    Public Function _MapaDokumentov() As Outlook.MAPIFolder
        Dim _sIme As String
        Using _objBaza As New HDABase("P", 120)
            _objBaza._sSQL = "SELECT VREDNOST FROM NASTAVITVE WHERE SPREMENLJIVKA='FOLDERDOKUMENTOV' AND UPORABNIK=@sUporabnik"
            _objBaza._OpenConnection()
            _objBaza._InitializeCommand()
            _objBaza._AddParameter("@sUporabnik", "VARCHAR", 20, AppVars._gsUporabnik)
            _sIme = JeNul(_objBaza._cobjComm.ExecuteScalar(), "Narocila").ToString
        End Using
        Return GetFolderByName(_sIme, Nothing, 0)
    End Function

    ''' <summary>
    ''' The inbox of the received orders beside the orders (NAROCILOK) of accounting unit _sEnota in
    ''' the posting year. "Prenesi v bazo" keeps the chosen mail with the chosen order: the mail as
    ''' text in DATOTEKE_BINARY under the path "order_mail id.txt", which becomes the order's
    ''' Picture1Path, the attachment the document list opens.
    ''' </summary>
    Public Sub _PrejetaNarocila(ByVal _sEnota As String)
        Using _objForma As New EPostaInbox
            With _objForma
                ._sLastSql = "SELECT a.STEVILKA, a.NAROCILO, a.DATUM, b.NAZIV1, pr.NAZIV1 AS NAZIV1PR, a.Picture1Path FROM NAROCILOK a LEFT JOIN STRANKE b ON b.SIFRA=a.STRANKA LEFT JOIN STRANKE pr ON pr.SIFRA=a.PREJEMNIK"
                ._sLeto = AppVars._gsLetoKnjizenja
                ._sEnota = _sEnota
                ._objLetoKnjTextBox.Text = ._sLeto
                _NapolniTabelo("P", ._sLastSql & " WHERE a.LETO=@nLeto AND a.OBRENOTA=@sEnota ORDER BY a.STEVILKA", ._objDokumentDT,
                               "@nLeto", "BIGINT", -1, CLng(Val(._sLeto)), "@sEnota", "VARCHAR", 2, _sEnota)
                ._objDokumentBS.DataSource = ._objDokumentDT
                ._objDokumentDGV.DataSource = ._objDokumentBS
                .ShowDialog()
                If .Tag = "Prenesi v bazo" AndAlso ._objInBoxDGV.CurrentRow IsNot Nothing AndAlso ._objDokumentBS.Current IsNot Nothing Then
                    _PripniPosto(._objInBoxDGV.CurrentRow, ._objDokumentBS.Current("STEVILKA").ToString)
                End If
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the mail of inbox row _objVrstica with order _sStevilka (see _PrejetaNarocila).
    ''' </summary>
    Private Sub _PripniPosto(ByVal _objVrstica As DataGridViewRow, ByVal _sStevilka As String)
        Dim _sPot As String = _sStevilka & "_" & _objVrstica.Cells("ID").Value & ".txt"
        Dim _sBesedilo As String = "Od: " & _objVrstica.Cells("Od").Value & vbCrLf & "Za: " & _objVrstica.Cells("Za").Value & vbCrLf &
            "Zadeva: " & _objVrstica.Cells("Zadeva").Value & vbCrLf & "Prejeto: " & _objVrstica.Cells("Prejeto").Value & vbCrLf & vbCrLf &
            _objVrstica.Cells("Body").Value
        Try
            Using _objBaza As New HDABase("P", 120)
                _objBaza._sSQL = "INSERT INTO DATOTEKE_BINARY (POT, [BINARY]) VALUES (@POT, @BINARY)"
                _objBaza._OpenConnection()
                _objBaza._InitializeCommand()
                _objBaza._AddParameter("@POT", "VARCHAR", 254, _sPot)
                _objBaza._AddParameter("@BINARY", "VARBINARY", -1, System.Text.Encoding.UTF8.GetBytes(_sBesedilo))
                _objBaza._cobjComm.ExecuteNonQuery()

                _objBaza._sSQL = "UPDATE NAROCILOK SET Picture1Path=@POT WHERE STEVILKA=@sStevilka"
                _objBaza._InitializeCommand()
                _objBaza._AddParameter("@POT", "VARCHAR", 254, _sPot)
                _objBaza._AddParameter("@sStevilka", "VARCHAR", 13, _sStevilka)
                _objBaza._cobjComm.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

End Module
