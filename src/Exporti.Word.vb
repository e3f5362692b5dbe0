' Builds a Word document from a report DataTable, one paragraph per row. Each column's text is
' placed by padding it with spaces, and the number of spaces comes from GDI+ text widths measured
' in millimetres on a hidden form. Each row supplies MaxCol and, for each column j, the text colj,
' a semicolon-separated font spec Fontcj (name;size;bold;italic;underline), the flag PORCj and the
' position cxcj. Line markers become runs of underscores that reach to currentx2. The result is
' saved as .doc and then started as a process, while a Pocakaj form stays open for the whole run.
Imports Word = Microsoft.Office.Interop.Word

Partial Module Exporti

    Sub _IzvozWordPredogled(ByVal _sOutputFileName As String, ByVal _objDT As System.Data.DataTable)
        Dim objWord As New Word.Document
        Dim objWRange As Word.Range
        Dim i, j As Integer
        Dim objFF2 As New Pocakaj
        Dim arrFont() As String
        Dim _bNeRis As Boolean
        Dim _fs As System.Drawing.Font
        Dim _fstyle As System.Drawing.FontStyle
        Dim objMaster As New Form
        Dim objSize, objSize2, objSize3 As SizeF
        Dim objDR As DataRow

        Dim _sSpace As String
        Dim _doc As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument
        Dim _nNeki As Double = 0.76
        Dim _sKolOsn As String
        Dim _sKolona As String
        Dim pProces As System.Diagnostics.Process

        Dim _nSpace As Integer
        Dim mDolZn As Double

        Dim _gre As Graphics
        ' Widths measured through this Graphics are in millimetres and are subtracted directly
        ' from the cxc and currentx2 values of each row.
        _gre = objMaster.CreateGraphics
        _gre.PageUnit = GraphicsUnit.Millimeter

        ' Margins below become 5 * 6 / 2.78, about 10.79 points on each side.
        _nNeki = 6 / 2.78

        Try

            objFF2.Show()
            objFF2._sNaslov = "IZVOZ V WORD"
            objFF2._Spremeni("1")


            ' The extension is always appended, so callers pass the name without it.
            _sOutputFileName = _sOutputFileName & ".doc"

            Dim fi As New System.IO.FileInfo(_sOutputFileName)
            ' Deleting a file that is open elsewhere raises an IOException, which ends in the
            ' warning message in the first Catch.
            If fi.Exists Then fi.Delete()

            objWord.PageSetup.RightMargin = 5 * _nNeki
            objWord.PageSetup.LeftMargin = 5 * _nNeki
            objWord.PageSetup.TopMargin = 5 * _nNeki
            objWord.PageSetup.BottomMargin = 5 * _nNeki

            ' An empty range at the start of the document acts as an insertion cursor: each
            ' InsertBefore widens it over the new text so the font can be applied, and SetRange
            ' then collapses it to its end.
            objWRange = objWord.Range(0, 0)

            objWord.Range().Delete()


            For Each objDR In _objDT.Rows
                _sSpace = ""
                _nSpace = 0
                _sKolOsn = ""
                _sKolona = ""


                ' A row with MaxCol of zero skips this loop and only adds an empty paragraph.
                For j = 1 To objDR("MaxCol")
                    _nSpace = 0

                    arrFont = Split(objDR("Fontc" & j).ToString, ";")
                    ' _sKolOsn keeps the previous column's text, which is needed when a D column
                    ' measures the gap after a preceding L column.
                    _sKolOsn = _sKolona
                    _sKolona = objDR("col" & j).ToString

                    _bNeRis = False
                    _nSpace = 0

                    If _sKolona <> "/LINE/" And _sKolona <> "/DLINE/" Then
                        ' A font spec with fewer than three fields gets no padding and no explicit
                        ' font, so its text keeps the range's current formatting.
                        If UBound(arrFont) > 1 Then
                            _fstyle = Nothing
                            _fstyle = CType(CInt(System.Drawing.FontStyle.Regular), FontStyle)
                            ' The bold, italic and underline fields are strings converted
                            ' implicitly to Boolean.
                            If arrFont(2) Then
                                _fstyle = _fstyle Or System.Drawing.FontStyle.Bold
                            End If
                            If UBound(arrFont) > 2 AndAlso arrFont(3) Then
                                _fstyle = _fstyle Or System.Drawing.FontStyle.Italic
                            End If
                            If UBound(arrFont) > 3 AndAlso arrFont(4) Then
                                _fstyle = _fstyle Or System.Drawing.FontStyle.Underline
                            End If
                            _fs = New System.Drawing.Font(arrFont(0), CType(arrFont(1), Single), _fstyle)

                            ' A D column is padded in front of its text. After an L column, the
                            ' gap also subtracts the width of the previous text. For example, with
                            ' cxcj 60, cxcj-1 20, text 15, previous text 10 and a space 2 wide,
                            ' the result is (60 - 20 - 15 - 10) / 2 + 0.5 = 8 spaces.
                            If objDR("PORC" & j).ToString = "D" Then
                                objSize = _gre.MeasureString(" ", _fs)
                                mDolZn = objSize.Width

                                objSize = _gre.MeasureString(_sKolona, _fs)

                                objSize2 = _gre.MeasureString(_sKolOsn, _fs)

                                objSize3 = _gre.MeasureString(_sSpace, _fs)

                                If j > 1 Then
                                    If objDR("PORC" & j - 1).ToString = "L" Then
                                        If objSize.Width < objDR("cxc" & j) - objDR("cxc" & j - 1) - objSize2.Width - objSize3.Width Then
                                            _nSpace = ((objDR("cxc" & j) - objDR("cxc" & j - 1) - objSize.Width - objSize2.Width - objSize3.Width) / mDolZn) + 0.5
                                        End If
                                    ElseIf objDR("PORC" & j - 1).ToString = "D" Then
                                        If objDR("cxc" & j) - objDR("cxc" & j - 1) > objSize.Width Then
                                            _nSpace = ((objDR("cxc" & j) - objDR("cxc" & j - 1) - objSize.Width) / mDolZn) + 0.5
                                        End If
                                    End If
                                Else
                                    ' In the first column the padding is measured from zero,
                                    ' without the 0.5 adjustment. For example, cxc1 30, text 10
                                    ' and a space 2 wide give 10 spaces.
                                    If objSize.Width < objDR("cxc" & j) Then
                                        _nSpace = (objDR("cxc" & j) - objSize.Width) / mDolZn
                                    End If
                                End If

                            ElseIf objDR("PORC" & j).ToString = "L" Then
                                ' An L column is padded after its text, and only when the next
                                ' column is also L. Before a D column no padding is added here,
                                ' because that D column pads itself from the previous position.
                                If j + 1 <= objDR("MaxCol") Then
                                    If objDR("PORC" & j + 1).ToString = "L" Then

                                        objSize = _gre.MeasureString(" ", _fs)
                                        mDolZn = objSize.Width

                                        objSize = _gre.MeasureString(_sKolona, _fs)

                                        If objDR("cxc" & j + 1) - objDR("cxc" & j) > objSize.Width Then
                                            _nSpace = ((objDR("cxc" & j + 1) - objDR("cxc" & j) - objSize.Width) / mDolZn) + 0.5
                                        End If
                                        ' The result is clamped so a negative count never reaches
                                        ' Space().
                                        If _nSpace < 0 Then _nSpace = 0
                                    End If
                                End If
                            End If
                            _fs.Dispose()
                            _fs = Nothing
                        End If
                    Else
                        ' LINE and DLINE markers are drawn alike, as underscores in 5-point Arial.
                        _bNeRis = True
                        _fstyle = Nothing
                        _fstyle = CType(CInt(System.Drawing.FontStyle.Regular), FontStyle)
                        _fs = New System.Drawing.Font("Arial", 5, _fstyle)
                        objSize = _gre.MeasureString("_", _fs)
                        mDolZn = objSize.Width
                        _fs.Dispose()
                        _fs = Nothing
                        _sKolona = ""
                        ' The underscore count is the distance from cxcj to currentx2 divided by
                        ' the width of one underscore, converted to an integer by the loop bound.
                        For i = 1 To (objDR("currentx2") - objDR("cxc" & j)) / mDolZn
                            _sKolona = _sKolona & "_"
                        Next
                    End If

                    ' Spaces for D columns go before the text and spaces for L columns go after it
                    ' (the block below), so the text lands at the measured position.
                    If _nSpace <> 0 And objDR("PORC" & j).ToString = "D" Then
                        objWRange.InsertBefore(Space(_nSpace))
                        If UBound(arrFont) > 1 Then
                            objWRange.Font.Name = arrFont(0)
                            objWRange.Font.Size = arrFont(1)
                            ' Only the exact string "True" turns bold on. Italic and underline are
                            ' used for measuring but are not applied in Word.
                            If arrFont(2) = "True" Then objWRange.Font.Bold = -1 Else objWRange.Font.Bold = 0
                        End If
                        objWRange.SetRange(objWRange.End, objWRange.End)
                    End If

                    If _sKolona <> "" Then
                        objWRange.InsertBefore(_sKolona)

                        If Not _bNeRis Then
                            If UBound(arrFont) > 1 Then
                                objWRange.Font.Name = arrFont(0)
                                objWRange.Font.Size = arrFont(1)
                                If arrFont(2) = "True" Then objWRange.Font.Bold = -1 Else objWRange.Font.Bold = 0
                            End If
                        Else
                            objWRange.Font.Name = "Arial"
                            objWRange.Font.Size = 5
                            objWRange.Font.Bold = 0
                        End If

                        objWRange.SetRange(objWRange.End, objWRange.End)
                    End If

                    If _nSpace <> 0 And objDR("PORC" & j).ToString = "L" Then
                        objWRange.InsertBefore(Space(_nSpace))
                        If UBound(arrFont) > 1 Then
                            objWRange.Font.Name = arrFont(0)
                            objWRange.Font.Size = arrFont(1)
                            If arrFont(2) = "True" Then objWRange.Font.Bold = -1 Else objWRange.Font.Bold = 0
                        End If
                        objWRange.SetRange(objWRange.End, objWRange.End)
                    End If


                Next

                ' Each DataTable row ends with a paragraph mark, so rows map one-to-one to
                ' paragraphs.
                objWRange.InsertParagraphAfter()
                objWRange.SetRange(objWRange.End, objWRange.End)

            Next

            objWord.SaveAs(_sOutputFileName)
            ' The COM reference is released after saving. The saved file is then started as a
            ' separate process whose file name is the .doc path.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objWord)
            pProces = New System.Diagnostics.Process
            pProces.StartInfo.FileName = _sOutputFileName
            pProces.Start()
            pProces.Dispose()
            pProces = Nothing

        Catch ee As System.IO.IOException
            mDic._MojMsg(Prevodi._Prevedi("Datoteko ") & _sOutputFileName & Prevodi._Prevedi(" imaš odprto! Zapri datoteko in ponovno exportiraj podatke v EXCEL!"), "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
        Catch exW As Exception
            ' Any other failure is only logged, and the sub returns without telling the user.
            HLovilecNapak._HisLog(exW.Message & "/" & exW.ToString, False)
        Finally
            ' Cleanup runs on every path: the wait form is closed and the Graphics and hidden form
            ' used for measuring are disposed.
            objWord = Nothing
            objFF2.Close()
            objFF2.Dispose()
            objFF2 = Nothing
            _gre.Dispose()
            objMaster.Dispose()
        End Try
    End Sub

    Sub _IzvozExcelxx(ByVal _sOutputFileName As String, Optional ByVal _objDataTable As DataTable = Nothing, Optional ByVal _sImeTabQery As String = "", Optional ByVal _nFontFaktor As Single = 0.76, Optional ByVal _sImeDICa As String = "", Optional ByVal _objPogForm As Form = Nothing)

    End Sub

End Module
