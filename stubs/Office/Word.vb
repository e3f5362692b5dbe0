' Stand-in for Microsoft Word, reached through CreateObject("Word.Application") or New Word.Document.
' There is no Word (and no COM) here: a document keeps its text in memory, the pictures the code
' places and the page setup, and SaveAs writes the text to the named file as plain text, followed
' by one line per placed picture. A document made from a template starts with the template's
' text, read and written back in the template's own encoding (an RTF in its \ansicpg code page),
' so an RTF template comes back unchanged apart from the picture lines after its last brace.
' Written from the calls in Exporti.WordRtfTabela.vb, Exporti.WordRtf.vb and Exporti.Word.vb only.

Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Namespace Global.Microsoft.Office.Interop.Word

    Public Enum WdOrientation
        wdOrientPortrait = 0
        wdOrientLandscape = 1
    End Enum

    Public Enum WdGoToItem
        wdGoToPage = 1
    End Enum

    Public Enum WdGoToDirection
        wdGoToAbsolute = 1
    End Enum

    <ProgId("Word.Application")>
    Public Class Application
        Private ReadOnly _objDokumenti As New Documents(Me)
        Private ReadOnly _objIzbor As New Selection(Me)

        Public Property ScreenUpdating As Boolean = True
        Public Property Visible As Boolean

        Public ReadOnly Property Documents As Documents
            Get
                Return _objDokumenti
            End Get
        End Property

        ''' <summary>The document added last.</summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                Return _objDokumenti._objZadnji
            End Get
        End Property

        Public ReadOnly Property Selection As Selection
            Get
                Return _objIzbor
            End Get
        End Property
    End Class

    Public Class Documents
        Private ReadOnly _objAplikacija As Application
        Friend _objZadnji As Document

        Friend Sub New(ByVal _objApl As Application)
            _objAplikacija = _objApl
        End Sub

        ''' <summary>A new document; with a template path it starts with that file's text.</summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Document
            _objZadnji = New Document()
            If Template IsNot Nothing AndAlso CStr(Template) <> "" Then _objZadnji._NaloziPredlogo(CStr(Template))
            Return _objZadnji
        End Function
    End Class

    Public Class Selection
        Private ReadOnly _objAplikacija As Application

        Friend Sub New(ByVal _objApl As Application)
            _objAplikacija = _objApl
        End Sub

        ''' <summary>
        ''' Moves to the start of page Count of the active document and returns that spot as a range.
        ''' Pages are counted by the page breaks (Chr(12)) in the text; a page past the last break
        ''' gives the end of the text.
        ''' </summary>
        Public Function [GoTo](Optional ByVal What As Object = Nothing, Optional ByVal Which As Object = Nothing,
                               Optional ByVal Count As Object = Nothing, Optional ByVal Name As Object = Nothing) As Range
            Dim _objDok As Document = _objAplikacija.ActiveDocument
            Dim _nStran As Integer = If(Count Is Nothing OrElse TypeOf Count Is System.Reflection.Missing, 1, CInt(Count))
            Dim _nPoz As Integer = 0
            For _i As Integer = 2 To _nStran
                Dim _nPrelom As Integer = _objDok._sbBesedilo.ToString.IndexOf(ChrW(12), _nPoz)
                If _nPrelom < 0 Then
                    _nPoz = _objDok._sbBesedilo.Length
                    Exit For
                End If
                _nPoz = _nPrelom + 1
            Next
            Dim _objObmocje As New Range(_objDok, _nPoz, _nPoz)
            _objObmocje._nStran = _nStran
            Return _objObmocje
        End Function
    End Class

    Public Class Document
        Friend ReadOnly _sbBesedilo As New StringBuilder
        Friend _objKodiranje As Encoding = New UTF8Encoding(False)
        Private ReadOnly _objStran As New PageSetup
        Private ReadOnly _objSlike As New Shapes

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return _objStran
            End Get
        End Property

        Public ReadOnly Property Shapes As Shapes
            Get
                Return _objSlike
            End Get
        End Property

        ''' <summary>The range Start..End of the text; without arguments the whole text.</summary>
        Public Function Range(Optional ByVal Start As Object = Nothing, Optional ByVal [End] As Object = Nothing) As Range
            Dim _nZacetek As Integer = If(Start Is Nothing, 0, CInt(Start))
            Dim _nKonec As Integer = If([End] Is Nothing, _sbBesedilo.Length, CInt([End]))
            Return New Range(Me, _nZacetek, _nKonec)
        End Function

        ''' <summary>
        ''' Writes the text (paragraph marks as line ends) and then one line per placed picture.
        ''' </summary>
        Public Sub SaveAs(Optional ByVal FileName As Object = Nothing)
            Dim _sbIzpis As New StringBuilder(_sbBesedilo.ToString.Replace(vbCr, vbCrLf))
            For Each _objSlika As Shape In _objSlike._lSlike
                _sbIzpis.Append(vbCrLf & _objSlika.ToString)
            Next
            File.WriteAllText(CStr(FileName), _sbIzpis.ToString, _objKodiranje)
        End Sub

        Friend Sub _NaloziPredlogo(ByVal _sPot As String)
            Dim _aBajti As Byte() = File.ReadAllBytes(_sPot)
            Dim _sZacetek As String = Encoding.ASCII.GetString(_aBajti, 0, Math.Min(_aBajti.Length, 200))
            If _aBajti.Length >= 3 AndAlso _aBajti(0) = &HEF AndAlso _aBajti(1) = &HBB AndAlso _aBajti(2) = &HBF Then
                _objKodiranje = New UTF8Encoding(True)
                _sbBesedilo.Append(_objKodiranje.GetString(_aBajti, 3, _aBajti.Length - 3))
                Return
            End If
            If _sZacetek.StartsWith("{\rtf") Then
                Dim _nCp As Integer = 1252
                Dim _nMesto As Integer = _sZacetek.IndexOf("\ansicpg")
                If _nMesto >= 0 Then
                    Dim _sStevilka As String = ""
                    For Each _cZnak As Char In _sZacetek.Substring(_nMesto + 8)
                        If Not Char.IsDigit(_cZnak) Then Exit For
                        _sStevilka &= _cZnak
                    Next
                    If _sStevilka <> "" Then _nCp = CInt(_sStevilka)
                End If
                _objKodiranje = Encoding.GetEncoding(_nCp)
            End If
            _sbBesedilo.Append(_objKodiranje.GetString(_aBajti))
        End Sub
    End Class

    Public Class PageSetup
        Public Property Orientation As WdOrientation = WdOrientation.wdOrientPortrait
        Public Property RightMargin As Single = 72
        Public Property LeftMargin As Single = 72
        Public Property TopMargin As Single = 72
        Public Property BottomMargin As Single = 72
    End Class

    Public Class Shapes
        Friend ReadOnly _lSlike As New List(Of Shape)

        ''' <summary>Places a picture file at Left/Top with Width/Height (points) on the anchor's page.</summary>
        Public Function AddPicture(ByVal FileName As String, Optional ByVal LinkToFile As Object = Nothing,
                                   Optional ByVal SaveWithDocument As Object = Nothing,
                                   Optional ByVal Left As Object = Nothing, Optional ByVal Top As Object = Nothing,
                                   Optional ByVal Width As Object = Nothing, Optional ByVal Height As Object = Nothing,
                                   Optional ByVal Anchor As Object = Nothing) As Shape
            If Not File.Exists(FileName) Then Throw New FileNotFoundException("Slike ni: " & FileName, FileName)
            Dim _objSlika As New Shape With {
                ._sDatoteka = FileName,
                ._nLevo = If(Left Is Nothing, 0, CSng(Left)),
                ._nZgoraj = If(Top Is Nothing, 0, CSng(Top)),
                ._nSirina = If(Width Is Nothing, 0, CSng(Width)),
                ._nVisina = If(Height Is Nothing, 0, CSng(Height)),
                ._nStran = If(TypeOf Anchor Is Range, CType(Anchor, Range)._nStran, 1)}
            _lSlike.Add(_objSlika)
            Return _objSlika
        End Function
    End Class

    ''' <summary>A placed picture.</summary>
    Public Class Shape
        Friend _sDatoteka As String
        Friend _nLevo, _nZgoraj, _nSirina, _nVisina As Single
        Friend _nStran As Integer

        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture,
                                 "[SLIKA] {0}; stran {1}; levo {2} pt; zgoraj {3} pt; širina {4} pt; višina {5} pt",
                                 _sDatoteka, _nStran, _nLevo, _nZgoraj, _nSirina, _nVisina)
        End Function
    End Class

    ''' <summary>
    ''' A stretch Start..End of a document's text. Inserting grows the range over the new text,
    ''' as in Word; the font set on a range is kept with it (a plain-text file can't show it).
    ''' </summary>
    Public Class Range
        Private ReadOnly _objDok As Document
        Private _nZacetek, _nKonec As Integer
        Private ReadOnly _objPisava As New Font
        Friend _nStran As Integer = 1

        Friend Sub New(ByVal _objDokument As Document, ByVal _nOd As Integer, ByVal _nDo As Integer)
            _objDok = _objDokument
            _nZacetek = Math.Max(0, Math.Min(_nOd, _objDok._sbBesedilo.Length))
            _nKonec = Math.Max(_nZacetek, Math.Min(_nDo, _objDok._sbBesedilo.Length))
        End Sub

        Public ReadOnly Property Start As Integer
            Get
                Return _nZacetek
            End Get
        End Property

        Public ReadOnly Property [End] As Integer
            Get
                Return _nKonec
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return _objPisava
            End Get
        End Property

        Public Sub SetRange(ByVal Start As Integer, ByVal [End] As Integer)
            _nZacetek = Math.Max(0, Math.Min(Start, _objDok._sbBesedilo.Length))
            _nKonec = Math.Max(_nZacetek, Math.Min([End], _objDok._sbBesedilo.Length))
        End Sub

        Public Sub InsertBefore(ByVal Text As String)
            _objDok._sbBesedilo.Insert(_nZacetek, Text)
            _nKonec += Text.Length
        End Sub

        ''' <summary>Adds a paragraph mark after the range and takes it into the range.</summary>
        Public Sub InsertParagraphAfter()
            _objDok._sbBesedilo.Insert(_nKonec, vbCr)
            _nKonec += 1
        End Sub

        ''' <summary>Removes the text of the range; returns 1 when something was removed.</summary>
        Public Function Delete() As Integer
            Dim _nDolzina As Integer = _nKonec - _nZacetek
            _objDok._sbBesedilo.Remove(_nZacetek, _nDolzina)
            _nKonec = _nZacetek
            Return If(_nDolzina > 0, 1, 0)
        End Function
    End Class

    Public Class Font
        Public Property Name As String = "Times New Roman"
        Public Property Size As Single = 12
        Public Property Bold As Integer
    End Class

End Namespace
