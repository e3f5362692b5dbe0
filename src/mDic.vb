Partial Module mDic
    Public _sSifraIzpisa As String
    Public _sIme_Sifranta As String

    Public Function _ASCAND(ByRef _aArray As ArrayList, ByVal cKaj As String, ByVal _dDatum As Date, Optional ByVal _nStart As Integer = 0) As Integer
        Dim nKazalec As Integer = 0
        Dim bNajden As Boolean = False
        Dim item, obj As Object
        For Each item In _aArray
            obj = item
            ' Items before _nStart are still counted, so the result is the position in the whole
            ' list, not relative to _nStart.
            If nKazalec >= _nStart Then
                If ((obj._sSifra.ToString.ToUpper = cKaj.ToUpper) And IIf(obj._dzaustavitve Is Nothing, False, obj._dZaustavitve = _dDatum)) Then
                    bNajden = True
                    Exit For
                End If
            End If
            nKazalec += 1
        Next

        If bNajden = True Then
            Return nKazalec
        Else
            ' Also -1 when the list is empty or _nStart is past the end.
            Return -1
        End If
    End Function


End Module
