Partial Module mDic

    ''' <summary>
    ''' Text that can be a code (digits only, not starting with 0) comes back as the last _nDolzina
    ''' characters of itself padded with spaces on the left, as codes are stored; other text comes
    ''' back trimmed, as typed.
    ''' </summary>
    Public Function _JeCifraSifra(ByVal _sBesedilo As String, Optional ByVal _nDolzina As Integer = 7) As String
        Dim _sVrednost As String = Trim(_sBesedilo)
        If _sVrednost = "" Then Return ""
        If _sVrednost.StartsWith("0") Or Not IsNumeric(_sVrednost) Then
            Return _sVrednost
        Else
            _sVrednost = Space(_nDolzina) & _sVrednost
            Return Mid(_sVrednost, _sVrednost.Length - _nDolzina + 1, _nDolzina)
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
