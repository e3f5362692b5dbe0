' Draws one data row onto a Graphics surface as a small card whose layout is picked by a type
' string: a sales table with price and picture, an article summary, or a catalogue picture with
' its name. Every position is a fixed offset from the x, y origin in the surface's current units,
' and _nFontFaktor scales most fonts. Numbers are right-aligned by subtracting their width,
' measured with _TextWidth, from a column's right edge. Picture bytes from the "slika" column are
' decoded into a Bitmap before drawing. A type string that matches none of the three layouts draws
' nothing.
Imports System.IO
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms

Partial Module PreglediProcedure

    ''' <summary>
    ''' _Sirina and _Visina are read only by the PRODAJADOB layout, to draw its outer border; the
    ''' other layouts ignore them.
    ''' </summary>
    Public Sub _IzrisPregleda(ByRef _objGPicture1 As Drawing.Graphics, ByVal _TipS As String, ByVal x As Single, ByVal y As Single, _
                ByVal _Sirina As Single, ByVal _Visina As Single, ByRef _objVrsticaDR As DataRow, ByVal _nFontFaktor As Single)
        Dim _oFormat As New StringFormat
        Dim _objImage As Image


        ' UCase makes the match case-insensitive, so "prodajadob" selects this layout too.
        If UCase(_TipS) = "PRODAJADOB" Then
            _oFormat.Alignment = StringAlignment.Near

            ' Drawing into a Rectangle clips the text to that box, so a long code is cut off at 45
            ' units wide.
            _objGPicture1.DrawString("Art.:" & _objVrsticaDR("koda"), New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 45), CInt(y + 1), CInt(45), CInt(4)))

            _objGPicture1.DrawString("Nab.", New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 50), CInt(y + 5), CInt(9), CInt(3)))
            _objGPicture1.DrawString("Prod.", New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 59), CInt(y + 5), CInt(9), CInt(3)))
            _objGPicture1.DrawString("Proc.", New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 68), CInt(y + 5), CInt(9), CInt(3)))
            _objGPicture1.DrawString("Zalo.", New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 77), CInt(y + 5), CInt(9), CInt(3)))

            ' Horizontal grid lines at y+5, 8, 11, 14 and 17 separate the header row, the "Pred."
            ' row, the "Po." row and the total row.
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + 40), CInt(y + 5)), New Point(CInt(x + 86), CInt(y + 5)))
            _objGPicture1.DrawString("Pred.", New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 40), CInt(y + 8), CInt(10), CInt(3)))
            ' Right-aligns the value to x+58. The text is measured with the same unscaled size-8
            ' font it is drawn with, so a value 6 units wide starts at x+52 and ends at the column
            ' edge.
            _objGPicture1.DrawString(_objVrsticaDR("prejpred"), New Font("arial", 8), Brushes.Black, CSng(x + 58 - _TextWidth(_objGPicture1, _objVrsticaDR("prejpred"), New Font("arial", 8))), CSng(y + 8))
            _objGPicture1.DrawString(_objVrsticaDR("prodpred"), New Font("arial", 8), Brushes.Black, CSng(x + 67 - _TextWidth(_objGPicture1, _objVrsticaDR("prodpred"), New Font("arial", 8))), CSng(y + 8))
            ' Ratio of prodpred to prejpred as a percentage rounded to one decimal, with the
            ' divisor passed through JeNul with 1 as its second argument. For example, 30 and 40
            ' give 75. The value is computed twice, once to draw it and once to measure it.
            _objGPicture1.DrawString(Math.Round(((_objVrsticaDR("prodpred") / JeNul(_objVrsticaDR("prejpred"), 1)) * 100), 1), New Font("arial", 8), Brushes.Black, CSng(x + 76 - _TextWidth(_objGPicture1, Math.Round(((_objVrsticaDR("prodpred") / JeNul(_objVrsticaDR("prejpred"), 1)) * 100), 1), New Font("arial", 8))), CSng(y + 8))
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + 40), CInt(y + 8)), New Point(CInt(x + 86), CInt(y + 8)))
            _objGPicture1.DrawString("Po.", New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 40), CInt(y + 11), CInt(10), CInt(3)))

            ' The "Po." row shows the total minus the "pred" part; prej 100 with prejpred 40 draws
            ' 60.
            _objGPicture1.DrawString(_objVrsticaDR("prej") - _objVrsticaDR("prejpred"), New Font("arial", 8), Brushes.Black, CSng(x + 58 - _TextWidth(_objGPicture1, _objVrsticaDR("prej") - _objVrsticaDR("prejpred"), New Font("arial", 8))), CSng(y + 11))
            _objGPicture1.DrawString(_objVrsticaDR("prod") - _objVrsticaDR("prodpred"), New Font("arial", 8), Brushes.Black, CSng(x + 67 - _TextWidth(_objGPicture1, _objVrsticaDR("prod") - _objVrsticaDR("prodpred"), New Font("arial", 8))), CSng(y + 11))
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + 40), CInt(y + 11)), New Point(CInt(x + 86), CInt(y + 11)))
            _objGPicture1.DrawString("Skupaj:", New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 40), CInt(y + 14), CInt(10), CInt(3)))

            ' The total row draws and measures with the scaled font, so right-alignment still
            ' holds when _nFontFaktor changes the size.
            _objGPicture1.DrawString(_objVrsticaDR("prej"), New Font("arial", 8 * _nFontFaktor), Brushes.Black, CSng(x + 58 - _TextWidth(_objGPicture1, _objVrsticaDR("prej"), New Font("arial", 8 * _nFontFaktor))), CSng(y + 14))
            _objGPicture1.DrawString(_objVrsticaDR("prod"), New Font("arial", 8 * _nFontFaktor), Brushes.Black, CSng(x + 67 - _TextWidth(_objGPicture1, _objVrsticaDR("prod"), New Font("arial", 8 * _nFontFaktor))), CSng(y + 14))
            ' Percentage for the totals; prod 55 over prej 100 draws 55.
            _objGPicture1.DrawString(Math.Round(((_objVrsticaDR("prod") / JeNul(_objVrsticaDR("prej"), 1) * 100)), 1), New Font("arial", 8), Brushes.Black, CSng(x + 76 - _TextWidth(_objGPicture1, Math.Round(((_objVrsticaDR("prod") / JeNul(_objVrsticaDR("prej"), 1) * 100)), 1), New Font("arial", 8))), CSng(y + 14))

            ' Stock appears only in the total row, right-aligned to x+85 inside the last column,
            ' which runs from x+77 to x+86.
            _objGPicture1.DrawString(_objVrsticaDR("zaloga"), New Font("arial", 8 * _nFontFaktor), Brushes.Black, CSng(x + 85 - _TextWidth(_objGPicture1, _objVrsticaDR("zaloga"), New Font("arial", 8 * _nFontFaktor))), CSng(y + 14))

            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + 40), CInt(y + 14)), New Point(CInt(x + 86), CInt(y + 14)))

            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + 40), CInt(y + 17)), New Point(CInt(x + 86), CInt(y + 17)))
            ' Vertical lines span y+5 to y+17, closing the table on the left and, with the next
            ' lines, between every column.
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + 40), CInt(y + 5)), New Point(CInt(x + 40), CInt(y + 17)))

            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + 50), CInt(y + 5)), New Point(CInt(x + 50), CInt(y + 17)))
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), CSng(x + 59), CSng(y + 5), CSng(x + 59), CSng(y + 17))
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + 68), CInt(y + 5)), New Point(CInt(x + 68), CInt(y + 17)))
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + 77), CInt(y + 5)), New Point(CInt(x + 77), CInt(y + 17)))
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + 86), CInt(y + 5)), New Point(CInt(x + 86), CInt(y + 17)))

            _objGPicture1.DrawString("Trenutna cena:", New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 40), CInt(y + 18), CInt(20), CInt(3)))
            ' The price box is 12 wide starting at x+60, leaving the currency label to start at
            ' x+73.
            _objGPicture1.DrawString(_objVrsticaDR("cenikf"), New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 60), CInt(y + 18), CInt(12), CInt(3)), _oFormat)
            _objGPicture1.DrawString("EUR", New Font("arial", 8), Brushes.Black, New Rectangle(CInt(x + 73), CInt(y + 18), CInt(10), CInt(3)))
            _objGPicture1.DrawString("Šif.:" & _objVrsticaDR("sifrablaga"), New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 40), CInt(y + 21), CInt(40), CInt(3)))
            _objGPicture1.DrawString("Naz.:" & _objVrsticaDR("naziv"), New Font("arial", 8 * _nFontFaktor), Brushes.Black, New Rectangle(CInt(x + 1), CInt(y + 24), CInt(88), CInt(4)))

            ' The picture is drawn only when the column is not DBNull. Its width is fixed at 30
            ' and its height follows the aspect ratio: a 600×400 image is drawn 30×20.
            If Not IsDBNull(_objVrsticaDR("slika")) Then
                _objImage = New Bitmap(New MemoryStream(CType(_objVrsticaDR("slika"), Byte())))
                _objGPicture1.DrawImage(_objImage, CInt(x), CInt(y), CInt(30), CInt((_objImage.Height * 30) / _objImage.Width))
                ' In this layout the bitmap is released right after drawing.
                _objImage.Dispose()
            End If
            ' Four lines outline the whole card from x, y to x+_Sirina, y+_Visina.
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x), CInt(y)), New Point(CInt(x + _Sirina), CInt(y)))
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x), CInt(y + _Visina)), New Point(CInt(x + _Sirina), CInt(y + _Visina)))
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x), CInt(y)), New Point(CInt(x), CInt(y + _Visina)))
            _objGPicture1.DrawLine(New Pen(Color.Black, 0.1), New Point(CInt(x + _Sirina), CInt(y)), New Point(CInt(x + _Sirina), CInt(y + _Visina)))
        ElseIf UCase(_TipS) = "ZGODART" Then

            ' Labels end at x+59 and values begin at x+60, so each label sits just left of its
            ' value; rows are 6 units apart, from y+1 to y+19.
            _objGPicture1.DrawString("Artikel:", New Font("arial", 10 * _nFontFaktor), Brushes.Black, CSng(x + 59 - _TextWidth(_objGPicture1, "Artikel:", New Font("arial", 10 * _nFontFaktor))), CSng(y + 1))
            _objGPicture1.DrawString(_objVrsticaDR("koda").ToString, New Font("arial", 10 * _nFontFaktor), Brushes.Black, CSng(x + 60), CSng(y + 1))

            _objGPicture1.DrawString("Šifra:", New Font("arial", 10 * _nFontFaktor), Brushes.Black, CSng(x + 59 - _TextWidth(_objGPicture1, "Šifra:", New Font("arial", 10 * _nFontFaktor))), CSng(y + 7))
            _objGPicture1.DrawString(_objVrsticaDR("sifrablaga").ToString, New Font("arial", 10 * _nFontFaktor), Brushes.Black, CSng(x + 60), CSng(y + 7))

            _objGPicture1.DrawString("Naziv:", New Font("arial", 10 * _nFontFaktor), Brushes.Black, CSng(x + 59 - _TextWidth(_objGPicture1, "Naziv:", New Font("arial", 10 * _nFontFaktor))), CSng(y + 13))
            _objGPicture1.DrawString(_objVrsticaDR("naziv").ToString, New Font("arial", 10 * _nFontFaktor), Brushes.Black, CSng(x + 60), CSng(y + 13))

            _objGPicture1.DrawString("Trenutna cena:", New Font("arial", 10 * _nFontFaktor), Brushes.Black, CSng(x + 59 - _TextWidth(_objGPicture1, "Trenutna cena:", New Font("arial", 10 * _nFontFaktor))), CSng(y + 19))
            ' ToString turns a DBNull price into an empty string, so only " EUR" is drawn.
            _objGPicture1.DrawString(_objVrsticaDR("cenikf").ToString & " EUR", New Font("arial", 10 * _nFontFaktor), Brushes.Black, CSng(x + 60), CSng(y + 19))

            If Not IsDBNull(_objVrsticaDR("slika")) Then
                ' The same width-30 aspect scaling as above, shifted down by 1 to line up with the
                ' first text row.
                _objImage = New Bitmap(New MemoryStream(CType(_objVrsticaDR("slika"), Byte())))
                _objGPicture1.DrawImage(_objImage, CInt(x), CInt(y + 1), CInt(30), CInt((_objImage.Height * 30) / _objImage.Width))
            End If
        ElseIf UCase(_TipS) = "KATALOGDOB" Then
            ' The catalogue layout fixes the picture height at 55 and scales the width: a 400×200
            ' image is drawn 110×55.
            If Not IsDBNull(_objVrsticaDR("slika")) Then

                _objImage = New Bitmap(New MemoryStream(CType(_objVrsticaDR("slika"), Byte())))
                _objGPicture1.DrawImage(_objImage, CInt(x), CInt(y), CInt((_objImage.Width * 55) / _objImage.Height), 55)
            End If
            ' The name is always drawn at y+55, just below the picture area, even when there is no
            ' picture.
            _objGPicture1.DrawString(_objVrsticaDR("naziv").ToString, New Font("arial", 10 * _nFontFaktor), Brushes.Black, CSng(x), CSng(y + 55))
        End If
    End Sub

End Module
