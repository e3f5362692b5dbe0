''' <summary>
''' Shared helpers for dates, fixed-width text and exports. They provide a business date that rolls
''' back before a configured hour, padding and numeric formatting to a set width, a two-way swap
''' between Slovenian letters and ASCII punctuation, and right-alignment of plain numbers. The
''' functions are independent except that _IsStevilka relies on _Right, and none keeps state between
''' calls.
''' </summary>
Module SplosneFinP
	Public Function _MojDATE() As Date
        Dim _nZaključitevPoslovnegaDneva As Integer = 0
        ' The hour that closes the business day is read through _VARGLOB under the key
        ' ZAKLJUCEKPOSLOVNEGADNE.
        _nZaključitevPoslovnegaDneva = _VARGLOB("ZAKLJUCEKPOSLOVNEGADNE", "N", "7", True, Nothing)
        ' Before that hour the previous day counts. With 7, a call at 05:30 returns yesterday at
        ' 05:30 with the time kept, while a call at 09:00 returns today at midnight.
        If Now.Hour < _nZaključitevPoslovnegaDneva Then
            Return Now.AddDays(-1)
        End If
        Return Now.Date
    End Function

    Public Function _Right(ByVal _sNiz As String, ByVal _nDolzina As Integer) As String
        Return Right(_sNiz, _nDolzina)
    End Function

    Public Function _Left(ByVal _sNiz As String, ByVal _nDolzina As Integer) As String
        Return Left(_sNiz, _nDolzina)
    End Function

    Public Function _PADC(ByVal _sNiz As String, ByVal _nDolzina As Integer, Optional ByVal _sPaddingChar As Char = " "c) As String
        If _sNiz.Length > _nDolzina Then
            Return Left(_sNiz, _nDolzina)
        End If
        ' Half the width is rounded with CInt, which rounds halves to even. For example, "ab" at
        ' width 6 is padded to " ab", and the trailing fill plus Left then give " ab   ".
        _sNiz = _sNiz.PadLeft(CInt(_nDolzina / 2), _sPaddingChar)
        _sNiz &= StrDup(_nDolzina, _sPaddingChar)
        Return Left(_sNiz, _nDolzina)
    End Function

    Public Function _PADL(ByVal _sNiz As String, ByVal _nDolzina As Integer, Optional ByVal _sPaddingChar As Char = " "c) As String
        Return _sNiz.PadLeft(_nDolzina, _sPaddingChar)
    End Function

    Public Function _PADR(ByVal _sNiz As String, ByVal _nDolzina As Integer, Optional ByVal _sPaddingChar As Char = " "c) As String
        Return _sNiz.PadRight(_nDolzina, _sPaddingChar)
    End Function

    Public Function _DTOC(ByVal _dDatum As Date) As String
        Return Format(_dDatum, "dd.MM.yy")
    End Function

    Public Function _MojSTR(ByVal _nStevilo As Double, ByVal _nDolzina As Integer, ByVal _nDecM As Integer) As String
        ' With 2 decimals the pattern is "###,##0.00", so 1234.5 becomes "1,234.50", using the
        ' current culture's separators.
        Dim _sRezultat As String = Format(_nStevilo, "###,##0." & StrDup(_nDecM, "0"))
        _sRezultat = _sRezultat.PadLeft(_nDolzina)
        ' A value too wide for the field is shown as asterisks filling the whole width rather than
        ' being cut.
        If _sRezultat.Length > _nDolzina Then
            _sRezultat = StrDup(_nDolzina, "*")
        End If
        Return _sRezultat
    End Function

    Public Function _Vkljuke(ByVal _sKaj As String, Optional ByVal _sVKaj As String = "437") As String
        Dim _sRezultat As String
        ' Code "437" turns each Slovenian letter into an ASCII character, so "šč" becomes "{~".
        If _sVKaj = "437" Then
            _sRezultat = Replace(_sKaj, "š", "{")
            _sRezultat = Replace(_sRezultat, "Š", "[")
            _sRezultat = Replace(_sRezultat, "ć", "}")
            _sRezultat = Replace(_sRezultat, "Ć", "]")
            _sRezultat = Replace(_sRezultat, "ž", "`")
            _sRezultat = Replace(_sRezultat, "Ž", "@")
            _sRezultat = Replace(_sRezultat, "č", "~")
            _sRezultat = Replace(_sRezultat, "Č", "^")
            _sRezultat = Replace(_sRezultat, "đ", "|")
            _sRezultat = Replace(_sRezultat, "Đ", "\")
            Return _sRezultat
        ElseIf _sVKaj = "852" Then
            _sRezultat = Replace(_sKaj, "{", "š")
            _sRezultat = Replace(_sRezultat, "[", "Š")
            _sRezultat = Replace(_sRezultat, "}", "ć")
            _sRezultat = Replace(_sRezultat, "]", "Ć")
            _sRezultat = Replace(_sRezultat, "`", "ž")
            _sRezultat = Replace(_sRezultat, "@", "Ž")
            _sRezultat = Replace(_sRezultat, "~", "č")
            _sRezultat = Replace(_sRezultat, "^", "Č")
            _sRezultat = Replace(_sRezultat, "|", "đ")
            _sRezultat = Replace(_sRezultat, "\", "Đ")
            _sRezultat = Replace(_sRezultat, "'", "''")
            _sRezultat = Replace(_sRezultat, "|", "' & chrw$(124) & '")
            Return _sRezultat
        Else
            Return _sKaj
        End If
    End Function

    Public Function _IsStevilka(ByVal _sStevilka As String, ByVal _nDolzina As Integer) As String
        ' Only numbers with no leading zero, and with a minus sign only in first place, are
        ' aligned. For example, "42" at width 5 gives "   42", while "007" is returned as is.
        If IsNumeric(_sStevilka) And (InStr(_sStevilka, "-") = 1 Or InStr(_sStevilka, "-") = 0) And Not (Left(Trim(_sStevilka), 1) = "0") Then
            ' Right keeps the trailing characters, so a number longer than the width, such as
            ' "12345" at width 3, becomes "345".
            Return _Right(Space(_nDolzina) & _sStevilka, _nDolzina)
        Else
            Return _sStevilka
        End If
    End Function
End Module
