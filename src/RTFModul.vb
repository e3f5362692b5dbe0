''' <summary>
''' Splits the formatted contents of a RichTextBox into runs of text that share one font, one
''' foreground color and one background color, so that each run can be handled with its own
''' formatting. A single function reads the box one character at a time and records the attributes
''' of each character. When a character's attributes differ from the previous one, the text gathered
''' so far is closed as an element. A line feed closes the current line, and an empty line becomes a
''' "CRLF" marker element. The result is an array of position-tagged elements in text order.
''' </summary>
Module RTFModul
    ''' <summary>
    ''' One run of uniformly formatted text, together with its position.
    ''' </summary>
    Public Structure _RTFElement
        ''' <summary>
        ''' Line number, starting at 1. Slot zero of the result array uses a value of 0 here to mean
        ''' that the slot has not been filled yet.
        ''' </summary>
        Dim _nVrstica As Integer
        ''' <summary>
        ''' Ordinal of the run within its line, starting at 1. It counts runs, not characters.
        ''' </summary>
        Dim _nStolpec As Integer
        ''' <summary>
        ''' Text of the run, or the literal "CRLF" for a line that holds no text.
        ''' </summary>
        Dim _sNiz As String
        ''' <summary>
        ''' Each element gets a new Font instance of its own, so disposing the function's working
        ''' fonts does not affect it.
        ''' </summary>
        Dim _objFont As Font
        Dim _objForeColor As Color
        Dim _objBackColor As Color
    End Structure

    Public _nCurrVrsticaRTF As Long
    Public _nCurrStolpecRTF As Integer

    ''' <summary>
    ''' Returns Nothing for an empty box; any non-empty text yields at least one element. As a side
    ''' effect, it leaves the box's selection on the last character.
    ''' </summary>
    Public Function _GetHibrowseRTF(ByRef _rtfSource As RichTextBox) As _RTFElement()
        ' After the ReDim below, slot zero exists but is unfilled until the first element is
        ' written.
        Dim _ElementiRTF() As _RTFElement = Nothing
        Dim _FontCurr As Font = Nothing, _FontNext As Font = Nothing
        Dim _sNizElementRTF As String = ""

        Dim _nCurrVrstica, _nCurrStolpec As Integer
        _nCurrVrstica = 1
        _nCurrStolpec = 1
        ' When a change is detected, the "Streznik" colors keep the color of the run that just
        ' ended, and the "Curr" colors take the new character's color.
        Dim _nStreznikFC As Color = Color.Black
        Dim _nStreznikBC As Color = Color.Black
        Dim _nCurrFC As Color = Color.Black
        Dim _nCurrBC As Color = Color.Black

        Dim _i As Integer = 0
        Dim _bColorChanged, _bBackColorChanged, _bFontChanged As Boolean
        _bColorChanged = False
        _bBackColorChanged = False
        _bFontChanged = False

        If _rtfSource.Text.Length = 0 Then Return _ElementiRTF

        ReDim _ElementiRTF(0)

        ' Each character is selected in turn because the Selection properties report only the
        ' formatting of the current selection.
        For _i = 0 To _rtfSource.Text.Length - 1
            _rtfSource.Select(_i, 1)
            If _i = 0 Then
                _nStreznikFC = _rtfSource.SelectionColor
                _nCurrFC = _rtfSource.SelectionColor
            Else
                If Not _rtfSource.SelectionColor = _nCurrFC Then
                    _nStreznikFC = _nCurrFC
                    _nCurrFC = _rtfSource.SelectionColor
                    _bColorChanged = True
                End If
            End If
            If _i = 0 Then
                _nCurrBC = _rtfSource.SelectionBackColor
                _nStreznikBC = _rtfSource.SelectionBackColor
            Else
                If Not _rtfSource.SelectionBackColor = _nCurrBC Then
                    _nStreznikBC = _nCurrBC
                    _nCurrBC = _rtfSource.SelectionBackColor
                    _bBackColorChanged = True
                End If
            End If
            If _i = 0 Then
                Dim _FontStyle As FontStyle = FontStyle.Regular
                If _rtfSource.SelectionFont.Bold Then _FontStyle = _FontStyle Or FontStyle.Bold
                If _rtfSource.SelectionFont.Italic Then _FontStyle = _FontStyle Or FontStyle.Italic
                If _rtfSource.SelectionFont.Underline Then _FontStyle = _FontStyle Or FontStyle.Underline

                ' Only bold, italic and underline are carried into these copies of the first
                ' character's font.
                _FontNext = New Font(_rtfSource.SelectionFont, _FontStyle)
                _FontCurr = New Font(_rtfSource.SelectionFont, _FontStyle)
            Else
                ' A font change is detected by comparing the fonts for equality.
                If Not _rtfSource.SelectionFont.Equals(_FontCurr) Then
                    Dim _FontStyle As FontStyle = FontStyle.Regular
                    If _FontCurr.Bold Then _FontStyle = _FontStyle Or FontStyle.Bold
                    If _FontCurr.Italic Then _FontStyle = _FontStyle Or FontStyle.Italic
                    If _FontCurr.Underline Then _FontStyle = _FontStyle Or FontStyle.Underline

                    ' The old copy is disposed before it is replaced. _FontNext then holds the
                    ' font of the run that is ending.
                    _FontNext.Dispose()
                    _FontNext = New Font(_FontCurr, _FontStyle)
                    ' From here on, _FontCurr refers to the box's own SelectionFont object rather
                    ' than to a copy.
                    _FontCurr = _rtfSource.SelectionFont
                    _bFontChanged = True
                End If
            End If

            If _bColorChanged Or _bBackColorChanged Or _bFontChanged Then

                If Not _sNizElementRTF = "" Then

                    If Not _ElementiRTF(0)._nVrstica = 0 Then
                        ReDim Preserve _ElementiRTF(UBound(_ElementiRTF) + 1)
                    End If

                    _ElementiRTF(UBound(_ElementiRTF))._nVrstica = _nCurrVrstica
                    _ElementiRTF(UBound(_ElementiRTF))._nStolpec = _nCurrStolpec
                    _ElementiRTF(UBound(_ElementiRTF))._sNiz = _sNizElementRTF

                    ' Font and colors are taken from the run that just ended, not from the
                    ' character that caused the change.
                    If _bFontChanged Then
                        Dim _FontStyle As FontStyle = FontStyle.Regular
                        If _FontNext.Bold Then _FontStyle = _FontStyle Or FontStyle.Bold
                        If _FontNext.Italic Then _FontStyle = _FontStyle Or FontStyle.Italic
                        If _FontNext.Underline Then _FontStyle = _FontStyle Or FontStyle.Underline

                        _ElementiRTF(UBound(_ElementiRTF))._objFont = New Font(_FontNext, _FontStyle)
                    Else
                        Dim _FontStyle As FontStyle = FontStyle.Regular
                        If _FontCurr.Bold Then _FontStyle = _FontStyle Or FontStyle.Bold
                        If _FontCurr.Italic Then _FontStyle = _FontStyle Or FontStyle.Italic
                        If _FontCurr.Underline Then _FontStyle = _FontStyle Or FontStyle.Underline

                        _ElementiRTF(UBound(_ElementiRTF))._objFont = New Font(_FontCurr, _FontStyle)
                    End If

                    If _bColorChanged Then
                        _ElementiRTF(UBound(_ElementiRTF))._objForeColor = _nStreznikFC
                    Else
                        _ElementiRTF(UBound(_ElementiRTF))._objForeColor = _nCurrFC
                    End If

                    If _bBackColorChanged Then
                        _ElementiRTF(UBound(_ElementiRTF))._objBackColor = _nStreznikBC
                    Else
                        _ElementiRTF(UBound(_ElementiRTF))._objBackColor = _nCurrBC
                    End If

                    ' The run ordinal advances only when a run is actually emitted.
                    _nCurrStolpec += 1
                    _sNizElementRTF = ""
                End If

                ' The flags are cleared even when nothing was emitted, for example after a line
                ' break. The new attributes are then simply adopted for the next run.
                _bColorChanged = False
                _bBackColorChanged = False
                _bFontChanged = False

            End If

            ' A line feed is never added to the text of an element.
            If _rtfSource.Text.Substring(_i, 1) = Convert.ToChar(10) Then

                ' By this point any attribute change has already flushed older text, so the
                ' current attributes describe this buffer. No separate marker is added; the next
                ' element's higher line number shows the break.
                If Not _sNizElementRTF = "" Then
                    If Not _ElementiRTF(0)._nVrstica = 0 Then
                        ReDim Preserve _ElementiRTF(UBound(_ElementiRTF) + 1)
                    End If
                    Dim _FontStyle As FontStyle = FontStyle.Regular
                    If _FontCurr.Bold Then _FontStyle = _FontStyle Or FontStyle.Bold
                    If _FontCurr.Italic Then _FontStyle = _FontStyle Or FontStyle.Italic
                    If _FontCurr.Underline Then _FontStyle = _FontStyle Or FontStyle.Underline
                    _ElementiRTF(UBound(_ElementiRTF))._nVrstica = _nCurrVrstica
                    _ElementiRTF(UBound(_ElementiRTF))._nStolpec = _nCurrStolpec
                    _ElementiRTF(UBound(_ElementiRTF))._sNiz = _sNizElementRTF
                    _ElementiRTF(UBound(_ElementiRTF))._objFont = New Font(_FontCurr, _FontStyle)
                    _ElementiRTF(UBound(_ElementiRTF))._objForeColor = _nCurrFC
                    _ElementiRTF(UBound(_ElementiRTF))._objBackColor = _nCurrBC
                    _sNizElementRTF = ""
                Else
                    ' The buffer is empty, so this line has no text left. A "CRLF" element stands
                    ' in for it, as in the second line of "a", LF, LF, "b".
                    If Not _ElementiRTF(0)._nVrstica = 0 Then
                        ReDim Preserve _ElementiRTF(UBound(_ElementiRTF) + 1)
                    End If
                    Dim _FontStyle As FontStyle = FontStyle.Regular
                    If _FontCurr.Bold Then _FontStyle = _FontStyle Or FontStyle.Bold
                    If _FontCurr.Italic Then _FontStyle = _FontStyle Or FontStyle.Italic
                    If _FontCurr.Underline Then _FontStyle = _FontStyle Or FontStyle.Underline
                    _ElementiRTF(UBound(_ElementiRTF))._nVrstica = _nCurrVrstica
                    _ElementiRTF(UBound(_ElementiRTF))._nStolpec = _nCurrStolpec
                    _ElementiRTF(UBound(_ElementiRTF))._sNiz = "CRLF"
                    _ElementiRTF(UBound(_ElementiRTF))._objFont = New Font(_FontCurr, _FontStyle)
                    _ElementiRTF(UBound(_ElementiRTF))._objForeColor = _nCurrFC
                    _ElementiRTF(UBound(_ElementiRTF))._objBackColor = _nCurrBC
                    _sNizElementRTF = ""
                End If
                ' A line feed always starts a new line at run 1, whether or not an element was
                ' emitted.
                _nCurrVrstica += 1
                _nCurrStolpec = 1
            Else
                ' The character is appended after any flush, so it opens the new run.
                _sNizElementRTF = _sNizElementRTF & _rtfSource.Text.Substring(_i, 1)
            End If

        Next

        ' Text after the last line feed is never closed inside the loop, so it is emitted here
        ' with the final attributes.
        If Not _sNizElementRTF = "" Then
            If Not _ElementiRTF(0)._nVrstica = 0 Then
                ReDim Preserve _ElementiRTF(UBound(_ElementiRTF) + 1)
            End If
            Dim _FontStyle As FontStyle = FontStyle.Regular
            If _FontCurr.Bold Then _FontStyle = _FontStyle Or FontStyle.Bold
            If _FontCurr.Italic Then _FontStyle = _FontStyle Or FontStyle.Italic
            If _FontCurr.Underline Then _FontStyle = _FontStyle Or FontStyle.Underline
            _ElementiRTF(UBound(_ElementiRTF))._nVrstica = _nCurrVrstica
            _ElementiRTF(UBound(_ElementiRTF))._nStolpec = _nCurrStolpec
            _ElementiRTF(UBound(_ElementiRTF))._sNiz = _sNizElementRTF
            _ElementiRTF(UBound(_ElementiRTF))._objFont = New Font(_FontCurr, _FontStyle)
            _ElementiRTF(UBound(_ElementiRTF))._objForeColor = _nCurrFC
            _ElementiRTF(UBound(_ElementiRTF))._objBackColor = _nCurrBC
            _sNizElementRTF = ""
        End If

        ' Disposing this working copy is possible because every element received its own Font.
        _FontNext.Dispose()

        ' The caller owns the Font objects stored in the returned elements.
        Return _ElementiRTF

    End Function

End Module
