Imports System.Drawing.Printing

''' <summary>
''' The report preview: table _objMojDT holds one row per printed row (Col n, FontC n, PorC n, CXC n up
''' to MaxCol, Page, MaxHeight in mm, CurrentX2 for lines and pictures). The form shows it page by page;
''' a double-click on a row opens it in HiBrowsePreviewVrstica (font, colours, text), Tiskaj prints every
''' page.
''' </summary>
Public Class HiBrowsePreview
    Public _objMojDT As DataTable

    ' List A4 in robova v mm; CXC in CurrentX2 se štejeta od levega roba.
    Private Const _nRobLevo As Single = 10
    Private Const _nRobZgoraj As Single = 10
    Private Const _nSirinaLista As Single = 210
    Private Const _nVisinaLista As Single = 297
    Private Const _nDpiZaslon As Single = 96

    Private _aStrani As New List(Of Integer)       ' številke strani (Page) po vrsti
    Private _nStran As Integer = 0                 ' prikazana stran, kazalec v _aStrani
    Private _nTiskStran As Integer = 0             ' stran, ki se tiska
    Private _aVrsticeStrani As New List(Of KeyValuePair(Of DataRow, RectangleF))   ' vrstice prikazane strani in njihov prostor (mm)

    Private Sub HiBrowsePreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _NaloziStrani()
        _PrikaziStran()
    End Sub

    Private Sub _NaloziStrani()
        _aStrani.Clear()
        If _objMojDT Is Nothing Then Exit Sub
        For Each _objVrstica As DataRow In _objMojDT.Rows
            Dim _nPage As Integer = JeNul(_objVrstica("Page"), 1)
            If Not _aStrani.Contains(_nPage) Then _aStrani.Add(_nPage)
        Next
    End Sub

    Private Sub _PrikaziStran()
        Dim _objSlika As Bitmap = _SlikaStrani(_nStran, _nDpiZaslon, _aVrsticeStrani)
        If _objStranPB.Image IsNot Nothing Then _objStranPB.Image.Dispose()
        _objStranPB.Image = _objSlika
        _objStranPB.Size = _objSlika.Size
        _objStranTSL.Text = "Stran " & (_nStran + 1) & "/" & Math.Max(_aStrani.Count, 1)
        _objNazajTSB.Enabled = _nStran > 0
        _objNaprejTSB.Enabled = _nStran < _aStrani.Count - 1
    End Sub

    ''' <summary>
    ''' The picture of page _nIndeks at _nDpi dots per inch; _aVrstice gets the page's rows and their places.
    ''' </summary>
    Private Function _SlikaStrani(ByVal _nIndeks As Integer, ByVal _nDpi As Single, ByVal _aVrstice As List(Of KeyValuePair(Of DataRow, RectangleF))) As Bitmap
        Dim _objSlika As New Bitmap(CInt(_nSirinaLista / 25.4 * _nDpi), CInt(_nVisinaLista / 25.4 * _nDpi))
        _objSlika.SetResolution(_nDpi, _nDpi)
        Using _objG As Graphics = Graphics.FromImage(_objSlika)
            _objG.Clear(Color.White)
            _NarisiStran(_objG, _nIndeks, _aVrstice)
        End Using
        Return _objSlika
    End Function

    ''' <summary>
    ''' Draws the rows of page _nIndeks one under another, each MaxHeight mm high. It draws in device pixels
    ''' (mm times pixels per mm), because Mono does not place text right in millimetre units.
    ''' </summary>
    Private Sub _NarisiStran(ByVal _objG As Graphics, ByVal _nIndeks As Integer, ByVal _aVrstice As List(Of KeyValuePair(Of DataRow, RectangleF)))
        _objG.PageUnit = GraphicsUnit.Pixel
        Dim _nPik As Single = _objG.DpiX / 25.4F
        _aVrstice.Clear()
        If _nIndeks >= _aStrani.Count Then Exit Sub
        Dim _nY As Single = _nRobZgoraj
        For Each _objVrstica As DataRow In _objMojDT.Rows
            If JeNul(_objVrstica("Page"), 1) <> _aStrani(_nIndeks) Then Continue For
            Dim _nVisina As Single = JeNul(_objVrstica("MaxHeight"), 0)
            _NarisiVrstico(_objG, _nPik, _objVrstica, _nY, _nVisina)
            _aVrstice.Add(New KeyValuePair(Of DataRow, RectangleF)(_objVrstica, New RectangleF(0, _nY, _nSirinaLista, _nVisina)))
            _nY += _nVisina
        Next
    End Sub

    ''' <summary>
    ''' /LINE/ and /DLINE/ are lines from CXC1 to CurrentX2, /SLIKA/;name is a logo at CXC1, CurrentX2 wide.
    ''' Cell n is the text Col n in font FontC n (name;size;bold;italic;underline;back colour;colour;
    ''' width;frame), aligned by PorC n (L rightwards from CXC n, D ending at CXC n, C centred on CXC n); the
    ''' frame's digits are lines 1 left, 2 top, 3 right, 4 bottom. Sizes are in mm, _nPik is pixels per mm.
    ''' </summary>
    Private Sub _NarisiVrstico(ByVal _objG As Graphics, ByVal _nPik As Single, ByVal _objVrstica As DataRow, ByVal _nY As Single, ByVal _nVisina As Single)
        Dim _sPrva As String = _objVrstica("Col1").ToString
        Using _objPero As New Pen(Color.Black, 0.2F * _nPik)
            If _sPrva = "/LINE/" Or _sPrva = "/DLINE/" Then
                Dim _nX1 As Single = (_nRobLevo + CSng(JeNul(_objVrstica("CXC1"), 0))) * _nPik
                Dim _nX2 As Single = (_nRobLevo + CSng(JeNul(_objVrstica("CurrentX2"), 0))) * _nPik
                _objG.DrawLine(_objPero, _nX1, (_nY + 0.45F) * _nPik, _nX2, (_nY + 0.45F) * _nPik)
                If _sPrva = "/DLINE/" Then _objG.DrawLine(_objPero, _nX1, (_nY + 0.95F) * _nPik, _nX2, (_nY + 0.95F) * _nPik)
                Exit Sub
            End If
            If Microsoft.VisualBasic.Left(_sPrva, 7) = "/SLIKA/" Then
                Dim _objLogo As Image = HiBrowseModul._VrniSlikoFromLogotipi(Split(_sPrva & ";", ";")(1), False)
                If _objLogo IsNot Nothing Then _objG.DrawImage(_objLogo, (_nRobLevo + CSng(JeNul(_objVrstica("CXC1"), 0))) * _nPik, _nY * _nPik, CSng(JeNul(_objVrstica("CurrentX2"), 0)) * _nPik, _nVisina * _nPik)
                Exit Sub
            End If

            For n As Integer = 1 To CInt(JeNul(_objVrstica("MaxCol"), 0))
                Dim _sBesedilo As String = _objVrstica("Col" & n).ToString
                Dim _aFont() As String = Split(_objVrstica("FontC" & n).ToString & ";;;;;;;;", ";")
                Dim _objStil As FontStyle = FontStyle.Regular
                If _aFont(2) = "True" Then _objStil = _objStil Or FontStyle.Bold
                If _aFont(3) = "True" Then _objStil = _objStil Or FontStyle.Italic
                If _aFont(4) = "True" Then _objStil = _objStil Or FontStyle.Underline
                Dim _objOzadje As Color = Color.White
                If _aFont(5) <> "" Then _objOzadje = ColorTranslator.FromWin32(CInt(_aFont(5)))
                Dim _objBarva As Color = Color.Black
                If _aFont(6) <> "" Then _objBarva = ColorTranslator.FromWin32(CInt(_aFont(6)))
                Dim _nSirina As Single = 0
                If _aFont(7) <> "" Then _nSirina = CSng(_aFont(7))
                Dim _sPisava As String = "Arial"
                If _aFont(0) <> "" Then _sPisava = _aFont(0)
                Dim _nVelikost As Single = 9
                If _aFont(1) <> "" Then _nVelikost = CSng(_aFont(1))
                Dim _sPor As String = UCase(_objVrstica("PorC" & n).ToString)
                Dim _nX As Single = _nRobLevo + CSng(JeNul(_objVrstica("CXC" & n), 0))

                Using _objPisava As New Font(_sPisava, _nVelikost, _objStil, GraphicsUnit.Point)
                    If _nSirina = 0 Then _nSirina = _objG.MeasureString(_sBesedilo, _objPisava).Width / _nPik
                    Dim _nLevo As Single = _nX
                    If _sPor = "D" Then _nLevo = _nX - _nSirina
                    If _sPor = "C" Then _nLevo = _nX - _nSirina / 2
                    Dim _objCelica As New RectangleF(_nLevo * _nPik, _nY * _nPik, _nSirina * _nPik, _nVisina * _nPik)

                    If _objOzadje.ToArgb <> Color.White.ToArgb Then
                        Using _objCopic As New SolidBrush(_objOzadje)
                            _objG.FillRectangle(_objCopic, _objCelica)
                        End Using
                    End If
                    Using _objOblika As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip), _objCopic As New SolidBrush(_objBarva)
                        _objOblika.Alignment = StringAlignment.Near
                        If _sPor = "D" Then _objOblika.Alignment = StringAlignment.Far
                        If _sPor = "C" Then _objOblika.Alignment = StringAlignment.Center
                        _objOblika.LineAlignment = StringAlignment.Center
                        _objG.DrawString(_sBesedilo, _objPisava, _objCopic, _objCelica, _objOblika)
                    End Using
                    If InStr(_aFont(8), "1") > 0 Then _objG.DrawLine(_objPero, _objCelica.Left, _objCelica.Top, _objCelica.Left, _objCelica.Bottom)
                    If InStr(_aFont(8), "2") > 0 Then _objG.DrawLine(_objPero, _objCelica.Left, _objCelica.Top, _objCelica.Right, _objCelica.Top)
                    If InStr(_aFont(8), "3") > 0 Then _objG.DrawLine(_objPero, _objCelica.Right, _objCelica.Top, _objCelica.Right, _objCelica.Bottom)
                    If InStr(_aFont(8), "4") > 0 Then _objG.DrawLine(_objPero, _objCelica.Left, _objCelica.Bottom, _objCelica.Right, _objCelica.Bottom)
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Prints every page on printer _sTiskalnik (empty: the default one) in _nKopij copies. With no printer
    ''' installed each page goes to a PNG picture in the CynoTia folder of the temp folder (the form's title
    ''' and the page number).
    ''' </summary>
    Public Sub _Tiskaj(ByVal _sTiskalnik As String, ByVal _nKopij As Integer)
        Try
            If _aStrani.Count = 0 Then _NaloziStrani()
            If PrinterSettings.InstalledPrinters.Count = 0 Then
                Dim _sMapa As String = IO.Path.Combine(IO.Path.GetTempPath(), "CynoTia")
                IO.Directory.CreateDirectory(_sMapa)
                For i As Integer = 0 To _aStrani.Count - 1
                    Using _objSlika As Bitmap = _SlikaStrani(i, 150, New List(Of KeyValuePair(Of DataRow, RectangleF)))
                        _objSlika.Save(IO.Path.Combine(_sMapa, Replace(Me.Text, " ", "_") & "_" & (i + 1) & ".png"), Imaging.ImageFormat.Png)
                    End Using
                Next
                _MojMsg("Ni tiskalnika. Strani izpisa so slike v mapi " & _sMapa, "Tiskanje", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, _sMapa, "")
                Exit Sub
            End If
            Using _objTisk As New PrintDocument
                _objTisk.DocumentName = Me.Text
                If _sTiskalnik <> "" Then _objTisk.PrinterSettings.PrinterName = _sTiskalnik
                _objTisk.PrinterSettings.Copies = _nKopij
                _objTisk.PrintController = New StandardPrintController
                AddHandler _objTisk.PrintPage, AddressOf _objTisk_PrintPage
                _nTiskStran = 0
                _objTisk.Print()
            End Using
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    Private Sub _objTisk_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        _NarisiStran(e.Graphics, _nTiskStran, New List(Of KeyValuePair(Of DataRow, RectangleF)))
        _nTiskStran += 1
        e.HasMorePages = _nTiskStran < _aStrani.Count
    End Sub

    ''' <summary>
    ''' Sends every page to printer _sTiskalnik as text in _nKopij copies (a dot-matrix printer, 10 characters
    ''' per inch): cell n starts at character CXC n / 2.54 (with D it ends there, with C it is centred on it), a
    ''' line is a row of - (= for /DLINE/) from CXC1 to CurrentX2, logos are left out; each page ends with a
    ''' form feed.
    ''' </summary>
    Public Sub _TiskajNeposredno(ByVal _sTiskalnik As String, ByVal _nKopij As Integer)
        For _nKopija As Integer = 1 To _nKopij
            _TiskOblika(_sTiskalnik, OblikaTiska.INICIALIZACIJA_TISKALNIKA)
            For i As Integer = 0 To _objMojDT.Rows.Count - 1
                Dim _objVrstica As DataRow = _objMojDT.Rows(i)
                If i > 0 AndAlso JeNul(_objVrstica("Page"), 1) <> JeNul(_objMojDT.Rows(i - 1)("Page"), 1) Then _PSAY(_sTiskalnik, 0, Chr(12))
                Dim _sPrva As String = _objVrstica("Col1").ToString
                Dim _sVrsta As String = ""
                If _sPrva = "/LINE/" Or _sPrva = "/DLINE/" Then
                    Dim _nOd As Integer = CInt(JeNul(_objVrstica("CXC1"), 0) / 2.54)
                    _sVrsta = Space(_nOd) & StrDup(Math.Max(CInt(JeNul(_objVrstica("CurrentX2"), 0) / 2.54) - _nOd, 0), IIf(_sPrva = "/LINE/", "-", "="))
                ElseIf Microsoft.VisualBasic.Left(_sPrva, 7) <> "/SLIKA/" Then
                    For n As Integer = 1 To CInt(JeNul(_objVrstica("MaxCol"), 0))
                        Dim _sBesedilo As String = Replace(_objVrstica("Col" & n).ToString, vbCrLf, " ")
                        Dim _nZacetek As Integer = CInt(JeNul(_objVrstica("CXC" & n), 0) / 2.54)
                        If UCase(_objVrstica("PorC" & n).ToString) = "D" Then _nZacetek -= Len(_sBesedilo)
                        If UCase(_objVrstica("PorC" & n).ToString) = "C" Then _nZacetek -= Len(_sBesedilo) \ 2
                        ' Besedilo, ki bi seglo čez prejšnje, se začne presledek za njim.
                        If _sBesedilo <> "" Then _sVrsta = _sVrsta.PadRight(Math.Max(_nZacetek, Len(_sVrsta) + Math.Sign(Len(_sVrsta)))) & _sBesedilo
                    Next
                End If
                _PSAY(_sTiskalnik, 1, _sVrsta)
            Next
            _PSAY(_sTiskalnik, 0, Chr(12))
        Next
    End Sub

    Private Sub _objTiskajTSB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objTiskajTSB.Click, _objNeposrednoTSB.Click
        Using _objIzbira As New DokumentIzbTisk
            _objIzbira._objPredogled.Visible = False
            _objIzbira.Tag = 0
            _objIzbira.ShowDialog()
            If CInt(_objIzbira.Tag) = 1 And sender Is _objTiskajTSB Then _Tiskaj(_objIzbira._objPrintersCB.Text, CInt(_objIzbira.NumericUpDown1.Value))
            If CInt(_objIzbira.Tag) = 1 And sender Is _objNeposrednoTSB Then _TiskajNeposredno(_objIzbira._objPrintersCB.Text, CInt(_objIzbira.NumericUpDown1.Value))
        End Using
    End Sub

    ''' <summary>
    ''' Exports the table shown, with the export chosen, to the file Izpis&lt;user&gt; with the export's extension
    ''' in folder _gsPotDoIzpisov. The two RTF exports write their own T_HRTF&lt;user&gt;.rtf in the current folder
    ''' and open it in Word or, with the setting OPENOFFICE, in OpenOffice.
    ''' </summary>
    Private Sub _objIzvozTSDDB_DropDownItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles _objIzvozTSDDB.DropDownItemClicked
        Dim _sIme As String = IO.Path.Combine(_gsPotDoIzpisov, "Izpis" & _gsUporabnik)
        Select Case e.ClickedItem.Text
            Case "Excel (HTML)" : _CreateExcelFile(_sIme, _objMojDT)
            Case "Excel (HTML z barvami)" : _CreateExcelFile1(_sIme, _objMojDT)
            Case "Excel" : _IzvozExcel(_sIme, _objMojDT)
            Case "Excel (stari izvoz)" : _IzvozExcel_old(_sIme, _objMojDT)
            Case "RTF" : _WordRTF("", _objMojDT)
            Case "RTF (tabela)" : _WordRTF_Table("", _objMojDT)
            Case "Word" : _IzvozWordPredogled(_sIme, _objMojDT)
            Case "PDF" : _izvozPDF1(_sIme & ".pdf", _objMojDT)
        End Select
    End Sub

    Private Sub _objNazajTSB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objNazajTSB.Click
        If _nStran > 0 Then _nStran -= 1
        _PrikaziStran()
    End Sub

    Private Sub _objNaprejTSB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objNaprejTSB.Click
        If _nStran < _aStrani.Count - 1 Then _nStran += 1
        _PrikaziStran()
    End Sub

    Private Sub _objZapriTSB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objZapriTSB.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A double-click on a row of the page opens it in HiBrowsePreviewVrstica; once saved, the page is drawn again.
    ''' </summary>
    Private Sub _objStranPB_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _objStranPB.MouseDoubleClick
        Dim _nY As Single = e.Y * 25.4F / _nDpiZaslon
        For Each _objVrstica In _aVrsticeStrani
            If _nY >= _objVrstica.Value.Top And _nY < _objVrstica.Value.Bottom Then
                _UrediVrstico(_objVrstica.Key)
                Exit For
            End If
        Next
    End Sub

    Private Sub _UrediVrstico(ByVal _objVrsticaDR As DataRow)
        For Each _objVrsticaDRV As DataRowView In _objMojDT.DefaultView
            If _objVrsticaDRV.Row Is _objVrsticaDR Then
                Dim _objUredi As New HiBrowsePreviewVrstica
                _objUredi._objMojDTRowDRV = _objVrsticaDRV
                _objUredi.ShowDialog()
                _objVrsticaDRV.EndEdit()
                _PrikaziStran()
                Exit For
            End If
        Next
    End Sub

End Class
