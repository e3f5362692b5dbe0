''' <summary>
''' Custom formatter that GetFormat returns only when an ICustomFormatter is requested. It handles
''' three kinds of format string: IFormattable arguments are formatted normally, an "@" mask fills
''' each "@" with the next character of the argument's text, and a "B" format writes an integer in
''' the base that follows.
''' </summary>
Public Class MyFormat
    Implements IFormatProvider, ICustomFormatter

    Public Function GetFormat(ByVal service As Type) As Object Implements IFormatProvider.GetFormat
        If service.ToString() = GetType(ICustomFormatter).ToString() Then
            Return Me
        Else
            Return Nothing
        End If
    End Function

    Public Function Format(ByVal theformat As String, ByVal arg As Object, ByVal provider As IFormatProvider) As String Implements ICustomFormatter.Format
        Dim _sRezultat As String
        Dim _sVrednost, _sVzorec As String
        Dim _iOsnova, _iPoz, _iPreskok, _iKonec As Integer
        Dim _aZnaki() As Char
        If theformat Is Nothing Then
            _sRezultat = String.Format("{0}", arg)
        Else
            _iPreskok = 0
            If Not theformat.StartsWith("B") Then
                If TypeOf arg Is IFormattable Then
                    _sRezultat = CType(arg, IFormattable).ToString(theformat, provider)
                    Return _sRezultat
                End If
                If InStr(UCase(theformat), "@") > 0 Then
                    _sVzorec = theformat
                    _sVrednost = arg.ToString()
                    _iKonec = _sVzorec.Length - 1
                    ' Non-mask characters are counted in _iPreskok, so each "@" takes the value
                    ' character at _iPoz minus that count: "@@-@@" with "1234" gives "12-34". Any
                    ' "@" left unfilled becomes a space and is trimmed from the ends.
                    For _iPoz = 0 To _iKonec
                        If Mid(_sVzorec, _iPoz + 1, 1) <> "@" Then
                            _iPreskok += 1
                        Else
                            _sVzorec = _Left(_sVzorec, _iPoz) & Mid(_sVrednost, _iPoz - _iPreskok + 1, 1) & _Right(_sVzorec, _sVzorec.Length - _iPoz - 1)
                        End If
                    Next
                    _sVzorec = Replace(_sVzorec, "@", " ")
                    _sRezultat = _sVzorec.Trim()
                    Return _sRezultat
                End If
            Else
                If arg Is Nothing Then
                    _sRezultat = String.Empty
                    Return _sRezultat
                End If
            End If
            ' Strips "B" from both ends and reads the rest as the base, so "B2" applied to 5 gives
            ' "101"; Convert.ToString accepts only bases 2, 8, 10 and 16.
            _aZnaki = New Char() {"B"c}
            theformat = theformat.Trim(_aZnaki)
            _iOsnova = Convert.ToInt32(theformat)
            _sRezultat = Convert.ToString(CInt(arg), _iOsnova)
        End If
        Return _sRezultat
    End Function

End Class
