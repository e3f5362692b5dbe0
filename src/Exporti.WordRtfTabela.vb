' Writes a DataTable of pre-laid-out report rows to an RTF file as table rows, then either hands
' the file to _InsertPicture_OpenOffice or opens it in Word and places pictures on it. Each row
' carries Page, MaxCol, MaxHeight and per-column ColN, FontCN, PorCN and CXCN values, and marker
' text in Col1 turns a row into a single rule, a double rule or a picture placeholder. A running
' vertical position in twips starts at the top margin read from the user's ROB_ZGORAJ setting and
' is reset on every page change. Picture rows are gathered in _aLogoTipi and inserted only after
' the RTF text is closed, because the insertion needs the finished file.
Imports CynoTia.mDic
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.Text

Partial Module Exporti

    ''' <summary>
    ''' Module-level list of picture placeholders, grown by one entry per /SLIKA/ row and emptied at
    ''' the start of each export, so pictures from an earlier call are not carried over.
    ''' </summary>
    Private _aLogoTipi() As _cLogoTipi

    Public Sub _WordRTF_Table(ByVal _sIme_RTF As String, ByVal _objDT As DataTable, Optional ByVal _bLezeciList As Boolean = False)
        Dim _myFont As Font
        Dim _nFontSize As Double
        Dim _nTempFontSize As Double
        Dim _nFontSpace As Double
        Dim _Form1 As New Form()
        Dim g As Graphics
        Dim _PxScale As Double
        Dim _StartY As Double
        Dim _aInfo, _bInfo As String()
        Dim n1, m1 As Double
        Dim _OpenOffice As Boolean
        Dim _FontStyle As FontStyle
        Dim sizemyText As SizeF
        Dim _nOfs As Integer
        Try

            ' Clearing here matters because the array outlives the call and is grown with ReDim
            ' Preserve below.
            If Not _aLogoTipi Is Nothing Then _aLogoTipi = Nothing

            ' Margins start at 9 mm; both are later written in twips, so the default top 9 × 56.7
            ' = 510.3 equals the fixed bottom value m1.
            n1 = 9
            m1 = 510.3
            Using _HDA As New HDABase("P", 120)
                If AppVars._gsProvider = "SQL" Then
                    _HDA._sSQL = "select * from nastavitve where uporabnik='" & Replace(AppVars._gsUporabnik, "'", "''") & "' and UPPER(spremenljivka)='ROB_ZGORAJ'  "
                Else
                    _HDA._sSQL = "select * from nastavitve where uporabnik='" & Replace(AppVars._gsUporabnik, "'", "''") & "' and  ucase(spremenljivka)='ROB_ZGORAJ'  "
                End If

                _HDA._FillDataReader()
                If _HDA._objDataReader.HasRows = True Then
                    _HDA._objDataReader.Read()
                    ' The stored setting is taken as whole millimetres; Int drops any fraction.
                    n1 = Int(_HDA._objDataReader("vrednost"))
                End If
            End Using
            ' Converts millimetres to twips at 56.7 twips per mm, e.g. a stored 15 gives 850.5,
            ' written as 851 after rounding.
            n1 = n1 * 56.7


            ' The hidden form exists only to supply a Graphics object, and millimetre units make
            ' MeasureString return text widths in mm.
            g = _Form1.CreateGraphics
            g.PageUnit = GraphicsUnit.Millimeter

            ' The path passed in is replaced, so the file is always T_HRTF followed by the user
            ' name in the current directory.
            _sIme_RTF = CurDir.ToString & "\T_HRTF" & AppVars._gsUporabnik & ".rtf"

            ' The writer below opens in append mode, so an old file must be deleted first or the
            ' new RTF would be added after it.
            Dim myFileInfo As FileInfo = New FileInfo(_sIme_RTF)
            If myFileInfo.Exists = True Then
                myFileInfo.Delete()
            End If

            ' The text is written in code page 1250, the one the header declares.
            Dim sw As StreamWriter = New StreamWriter(_sIme_RTF, True, System.Text.Encoding.GetEncoding(1250))


            ' Create a file

            sw.WriteLine("{\rtf1\ansi\ansicpg1250\uc1\deff0\deflang1060\deflangfe1060\paperw11906\paperh16838\margt" & mDic._myRound(n1, 0) & "\margb" & mDic._myRound(m1, 0) & "{\fonttbl{\f0\froman\fcharset238\fprq2 Times New Roman CE;}{\f1\fswiss\fcharset238\fprq2 Arial CE;}{\f2\fmodern\fcharset238\fprq1 Courier New CE;}}{\colortbl;\red0\green0\blue0;\red0\green0\blue255;\red0\green255\blue255;\red0\green255\blue0;" & _
"\red255\green0\blue255;\red255\green0\blue0;\red255\green255\blue0;\red255\green255\blue255;\red0\green0\blue128;\red0\green128\blue128;\red0\green128\blue0;\red128\green0\blue128;\red128\green0\blue0;\red128\green128\blue0;\red128\green128\blue128;\red192\green192\blue192;}{\info{\title }{\author }{\keywords }{\doccomm Produced by: PsQRFilters V2.11 for QuickReport (www.pragnaan.com)}{\creatim\yr2004\mo3" & _
 "\dy29\hr10\min4}}\viewkind1\paperw11906\paperh16838\margl567\margr567\margt" & mDic._myRound(n1, 0) & "\margb" & mDic._myRound(m1, 0) & "\headery0\footery0")


            sw.WriteLine("{")

            Dim _nPage As Long

            ' The first row's page number is the starting page; with no rows the loop below writes
            ' nothing but the header and braces.
            If _objDT.Rows.Count > 0 Then _nPage = _objDT.Rows(0)("Page")
            Dim _Steviloreportov As Integer = 0
            _StartY = n1

            For Each _RowDT As DataRow In _objDT.Rows
                _Steviloreportov = _Steviloreportov + 1

                ' A change of Page emits a hard page break and moves the position back to the top
                ' margin.
                If _RowDT("Page") <> _nPage Then
                    sw.WriteLine("\par\pard\page")
                    _StartY = n1
                    _nPage = _RowDT("Page")
                End If


                ' A single rule is a one-cell row reaching 11000 twips with a bottom border and an
                ' exact (negative) row height of 10 twips; the position advances an extra mm on
                ' top of MaxHeight.
                If _RowDT("Col" & 1) = "/LINE/" Then

                    sw.WriteLine("\trowd\trrh-10 " & vbCr)
                    sw.WriteLine("\clbrdrb\brdrs" & vbCr)
                    sw.WriteLine("\cellx11000" & vbCr)
                    sw.WriteLine("\intbl\cell" & vbCr)
                    sw.WriteLine("\row " & vbCr)

                    _StartY = _StartY + 56.7
                    _nOfs += 1

                ElseIf _RowDT("Col" & 1) = "/DLINE/" Then

                    ' A double rule uses a double top border and an exact 40-twip row height, with
                    ' no extra vertical advance.
                    sw.WriteLine("\trowd\trrh-40 " & vbCr)
                    sw.WriteLine("\clbrdrt\brdrdb" & vbCr)
                    sw.WriteLine("\cellx" & 11000.ToString & vbCr)
                    sw.WriteLine("\intbl\cell" & vbCr)
                    sw.WriteLine("\row " & vbCr)

                    _nOfs += 1

                    _nOfs += 1

                ElseIf Left(_RowDT("Col" & 1), 7) = "/SLIKA/" Then

                    ' Nine empty paragraphs reserve vertical space in the text flow where the
                    ' picture will be laid over it.
                    For ii As Integer = 0 To 8
                        sw.WriteLine("\par " & vbCr)
                    Next

                    ' The marker has the form /SLIKA/;name, and the second field is the picture
                    ' file name used later.
                    _bInfo = Split(_RowDT("Col" & 1), ";")
                    If _StartY = 0 Then
                        _StartY = 56.7
                    End If

                    If _aLogoTipi Is Nothing Then
                        ReDim _aLogoTipi(0)
                    Else
                        ReDim Preserve _aLogoTipi(UBound(_aLogoTipi) + 1)
                    End If

                    _aLogoTipi(UBound(_aLogoTipi)) = New _cLogoTipi
                    With _aLogoTipi(UBound(_aLogoTipi))

                        ' Positions and sizes go from mm to twips and then, divided by 20, to
                        ' points, as AddPicture expects; CXC1 = 20 gives 1134 twips, i.e. 56.7 pt.
                        ._sPotDoLogotipa = _bInfo(1)
                        ._xCurrent = (_RowDT("CXC1") * 56.7) / 20
                        ._yCurrent = _StartY / 20
                        ._nWidth = (_RowDT("CurrentX2") * 56.7) / 20
                        ._nHeight = (_RowDT("MaxHeight") * 56.7) / 20
                        ._nStran = _RowDT("Page")

                    End With


                Else

                    Dim _sVpisa As String = ""
                    ' All column texts are joined only to test whether the row is blank.
                    For i As Integer = 1 To _RowDT("MaxCol")
                        _sVpisa &= _RowDT("Col" & i).ToString
                    Next


                    If _sVpisa.Trim = "" Then
                        ' A blank row still becomes a full-width empty cell so that it keeps its
                        ' place in the flow, and the jump skips the normal cell layout.
                        sw.WriteLine("\trowd " & vbCr)
                        sw.WriteLine("\cellx11000\plain\fs16 " & vbCr)
                        sw.WriteLine("\intbl\cell" & vbCr)
                        sw.WriteLine("\row " & vbCr)
                        GoTo Prehod_v_Nov_Row
                    End If

                    ' The first loop writes only the cell boundaries; the second loop writes the
                    ' cell contents in the same order, and RTF needs the boundaries first.
                    sw.WriteLine("\trowd\trgaph14 " & vbCr)

                    Dim _nOdmik As Double

                    For i As Integer = 1 To _RowDT("MaxCol")

                        ' FontC is a semicolon list whose fields 0 to 4 are name, size, bold,
                        ' italic and underline; when it is empty, the font from the previous
                        ' column or row stays in effect.
                        If _RowDT("FontC" & i).ToString <> "" Then
                            _aInfo = Split(_RowDT("FontC" & i), ";")
                            Dim _FontStyleC As New FontStyle
                            _FontStyle = _FontStyleC
                            If _aInfo(2) = "True" Then _FontStyle = _FontStyle Or FontStyle.Bold
                            If _aInfo(3) = "True" Then _FontStyle = _FontStyle Or FontStyle.Italic
                            If _aInfo(4) = "True" Then _FontStyle = _FontStyle Or FontStyle.Underline

                            _myFont = New Font(_aInfo(0), CSng(_aInfo(1)), _FontStyle)
                        End If

                        _PxScale = 54
                        Dim _sVar As String = _RowDT("Col" & i).ToString
                        sizemyText = g.MeasureString(_sVar, _myFont)
                        ' Measured text width in mm × 1.1 × 54 becomes the cell's text span; a 20
                        ' mm text gives 1188.
                        _nFontSpace = 1.1 * sizemyText.Width * _PxScale

                        Dim _myColor As Color = Color.Black
                        Dim _OzadjeColor As Color = Color.White

                        _nFontSize = _StartY
                        ' For an 8-point Courier New font the position moves up by 10 twips for
                        ' each such column.
                        If _myFont.Name = "Courier New" Then
                            If Int(_myFont.Size) = 8 Then _StartY = _StartY - 10
                        End If

                        ' Table
                        If _RowDT("PorC" & i).ToString = "D" Then
                            ' PorC chooses the right edge: D ends at the column's own CXC; L ends
                            ' at the next column's start, or 11000 when it is the last column or
                            ' the next CXC is empty or 0; any other value centres the text on CXC,
                            ' e.g. CXC 10 with span 1188 gives 540 + 594 = 1134.
                            _nOdmik = _RowDT("CXC" & i) * _PxScale
                        ElseIf _RowDT("PorC" & i).ToString = "L" Then
                            If i < _RowDT("MaxCol") AndAlso (_RowDT("CXC" & i + 1).ToString <> "" And _RowDT("CXC" & i + 1).ToString <> "0") Then
                                If _RowDT("PorC" & i + 1).ToString = "L" Then
                                    _nOdmik = _RowDT("CXC" & i + 1) * _PxScale
                                ElseIf _RowDT("PorC" & i + 1).ToString = "D" Then
                                    Dim nX1, nX2, nX3, nX4 As Object

                                    ' Field 7 of each font string is read with a comma swapped for
                                    ' the current culture's separator so that CDbl parses it.
                                    nX1 = CDbl(Replace(Split(_RowDT("FontC" & i), ";")(7), ",", System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator))
                                    nX2 = CDbl(Replace(Split(_RowDT("FontC" & i + 1), ";")(7), ",", System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator))


                                    nX3 = (_RowDT("CXC" & i) * _PxScale)
                                    nX4 = (_RowDT("CXC" & i + 1) * _PxScale)

                                    ' The gap is split in the ratio of the two field-7 values:
                                    ' nX1=1, nX2=3, nX3=1000, nX4=2000 gives 1250; with no widths in half.
                                    _nOdmik = nX3 + (IIf(nX1 + nX2 = 0, 0.5, nX1 / (nX1 + nX2)) * (nX4 - nX3))
                                End If
                            Else
                                _nOdmik = 11000

                            End If
                        Else
                            _nOdmik = (_RowDT("CXC" & i) * _PxScale) + (_nFontSpace / 2)
                        End If


                        ' Each \cellx is an absolute right boundary in twips, rounded to an
                        ' integer.
                        sw.WriteLine("\cellx" + CInt(_nOdmik).ToString + vbCr)
                    Next

                    For i As Integer = 1 To _RowDT("MaxCol")
                        If _RowDT("FontC" & i).ToString <> "" Then
                            _aInfo = Split(_RowDT("FontC" & i), ";")
                            Dim _FontStyleC As New FontStyle
                            _FontStyle = _FontStyleC
                            If _aInfo(2) = "True" Then _FontStyle = _FontStyle Or FontStyle.Bold
                            If _aInfo(3) = "True" Then _FontStyle = _FontStyle Or FontStyle.Italic
                            If _aInfo(4) = "True" Then _FontStyle = _FontStyle Or FontStyle.Underline

                            _myFont = New Font(_aInfo(0), CSng(_aInfo(1)), _FontStyle)
                        End If
                        Dim _myColor As Color = Color.Black
                        Dim _OzadjeColor As Color = Color.White
                        _nFontSize = _StartY
                        ' TEKST V CELICO

                        Dim _sVar As String = _RowDT("Col" & i).ToString
                        sizemyText = g.MeasureString(_sVar, _myFont)
                        _nOdmik = (_RowDT("CXC" & i) - (1.1 * sizemyText.Width)) * 56.7


                        ' _TekstRtf_Table receives the row height in twips, with JeNul supplying 0
                        ' where needed, and the PorC value that drives alignment.
                        _TekstRtf_Table(sw, _sVar, _nTempFontSize, _StartY, _myFont, JeNul((_RowDT("MaxHeight") * 56.7), 0), _nFontSpace, _OzadjeColor, _myColor, _RowDT("PorC" & i).ToString, "")
                        sw.WriteLine(" \intbl\cell" & vbCr)

                    Next

                    sw.WriteLine("\row " & vbCr)

Prehod_v_Nov_Row:
                End If

                If _RowDT("Col" & 1) = "'LINE'" Then
                    _StartY = _StartY
                Else
                    ' After each row the position advances by MaxHeight in mm, converted to twips.
                    _StartY += _RowDT("MaxHeight") * 56.7
                End If

            Next

            ' The two braces close the body group opened after the header and the outer \rtf1
            ' group.
            sw.Write("}")
            sw.Write("}")


            ' The writer must be closed before the file is read back by Word or the OpenOffice
            ' routine.
            sw.Close()

            'Odpri - FC2-3
            Using _HDA As New HDABase("P", 120)
                _HDA._sSQL = "SELECT VREDNOST FROM NASTAVITVE WHERE SPREMENLJIVKA='OPENOFFICE' AND UPORABNIK='" & Replace(AppVars._gsUporabnik, "'", "''") & "'"
                _HDA._FillDataReader()
                If _HDA._objDataReader.HasRows = True Then
                    _HDA._objDataReader.Read()
                    ' Only a stored value of 1 selects OpenOffice; a missing row or any other
                    ' value leaves Word as the target.
                    If _HDA._objDataReader("VREDNOST") = 1 Then
                        _OpenOffice = True
                    End If
                End If
            End Using

            If _OpenOffice = True Then
                _InsertPicture_OpenOffice(_sIme_RTF, _aLogoTipi)
                ' Leaving here skips Word entirely, and the Finally block still runs and disposes
                ' the hidden form.
                Exit Sub
            End If

            ' Word is started by late binding through its registered automation name.
            Dim _WordApp As Word.Application = CreateObject("Word.Application")
            _WordApp.Documents.Add(_sIme_RTF)

            If Not _aLogoTipi Is Nothing Then
                For i As Integer = 0 To UBound(_aLogoTipi)
                    ' Each picture file is deleted and then regenerated from
                    ' _VrniSlikoFromLogotipi in the current directory, so the file AddPicture
                    ' links to matches the current picture.
                    If File.Exists(CurDir.ToString & "\" & _aLogoTipi(i)._sPotDoLogotipa) = True Then
                        File.Delete(CurDir.ToString & "\" & _aLogoTipi(i)._sPotDoLogotipa)
                    End If
                    Dim _objBitmap As Image = _VrniSlikoFromLogotipi(_aLogoTipi(i)._sPotDoLogotipa, False)
                    _objBitmap.Save(Path.Combine(CurDir, _aLogoTipi(i)._sPotDoLogotipa))

                    _objBitmap.Dispose()
                    _objBitmap = Nothing

                    ' The picture is linked and saved with the document at its point coordinates,
                    ' anchored to the range returned by GoTo on the row's page number.
                    _WordApp.ActiveDocument.Shapes.AddPicture(CurDir.ToString & "\" & _aLogoTipi(i)._sPotDoLogotipa, True, True, _aLogoTipi(i)._xCurrent, _aLogoTipi(i)._yCurrent, _aLogoTipi(i)._nWidth, _aLogoTipi(i)._nHeight, _WordApp.Selection.GoTo(What:=Word.WdGoToItem.wdGoToPage, Which:=Word.WdGoToDirection.wdGoToAbsolute, Count:=_aLogoTipi(i)._nStran, Name:=Type.Missing))

                Next
            End If

            If _bLezeciList = True Then
                _WordApp.ActiveDocument.PageSetup.Orientation = Word.WdOrientation.wdOrientLandscape
            End If

            ' Saving under the same name overwrites the RTF with Word's version, which holds the
            ' pictures and any landscape setting.
            _WordApp.ActiveDocument.SaveAs(_sIme_RTF)
            _WordApp.ScreenUpdating = True

            ' The saved file is opened with the application the shell associates with its
            ' extension.
            Dim MyProc As New Process()
            MyProc.StartInfo.FileName = _sIme_RTF
            MyProc.Start()
            MyProc.Dispose()
            MyProc = Nothing


        Catch ex As IOException
            ' An IOException is reported to the user as the file being open elsewhere, with a
            ' request to close it and export again.
            _MojMsg(_Prevedi("Datoteko ") & _sIme_RTF & _Prevedi(" imaš odprto! Zapri datoteko in ponovno exportiraj podatke v WORD!"), "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, "", "")

        Catch ex As Exception
            ' Any other error is only logged, so the export fails without a message box.
            _HisLog(ex.Message & "/" & ex.ToString & " StackTrace " & ex.StackTrace.ToString, False)
        Finally

            _myFont = Nothing
            g = Nothing
            _FontStyle = Nothing
            sizemyText = Nothing
            ' The hidden form is closed and disposed on every path, including the OpenOffice early
            ' exit.
            _Form1.Close()
            _Form1.Dispose()
            _Form1 = Nothing

        End Try

    End Sub


End Module
