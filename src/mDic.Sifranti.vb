Partial Module mDic

    ' JeCifradSifra Čeprv pomni v polju se nahaja šifra, kaj, potem ga vrne
    ' Sicer če tam noto šifre, vrne vrednost
    Public Function _JeCifraSifra(ByVal cKaj As String, Optional ByVal ndol As Integer = 7) As String
        Dim yy As String = Trim(cKaj)
        Dim yi As Boolean
        If yy = "" Then Return ""
        If yy.StartsWith("0") Or Not IsNumeric(yy) Then       ' če ob prvi prvi nisig da ne more biti šifra. Po novem ta šifra ne sme biti 0
            yi = True
        Else
            yi = False
        End If

        If yi Then              ' ni šifra
            Return yy
        Else                    ' vrni šifro
            yy = Space(ndol) & yy
            Return Mid(yy, yy.Length - ndol + 1, ndol)
        End If
    End Function

    ''' <summary>
    ''' Opens the maintenance of code list _sTabela (SifrantF4) with key column _sPolje, on the row with key
    ''' _objKljuc. With _bVrni the key of the row chosen goes back to _objCilj: into a HiText or, on a form,
    ''' into field _sCiljnoPolje (empty: _sPolje).
    ''' </summary>
    Public Sub _Sifget(ByVal _sTabela As String, ByVal _sPolje As String, ByVal _objCilj As Object, ByVal _objKljuc As Object, _
                       ByVal _bUporTab As Boolean, ByVal _bVrni As Boolean, ByVal _sNadrejenaSifra As String, ByVal _sCiljnoPolje As String)
        Dim _objSifForm As New SifrantF4
        Try
            With _objSifForm
                ._bVrni = _bVrni
                ._bUporTab = _bUporTab
                ._sTabeladic = _sTabela
                ._sVrniKey = _sPolje
                ._sNadrejenaSifra = _sNadrejenaSifra
                ._Azuriraj()
                ._objKljuc = _objKljuc
                .Tag = ""
                .ShowDialog()

                If _bVrni And .Tag = "Izberi" And _objCilj IsNot Nothing Then
                    If TypeOf _objCilj Is HiText Then
                        _objCilj._Vsebina = ._objKljuc
                    Else
                        _VAR(IIf(_sCiljnoPolje = "", _sPolje, _sCiljnoPolje), _objCilj, ._objKljuc)
                    End If
                End If
            End With
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.ToString, False)
        Finally
            _objSifForm.Dispose()
            _objSifForm = Nothing
        End Try
    End Sub

End Module
