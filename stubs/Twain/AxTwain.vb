' Stand-in for the TWAIN scanner ActiveX control AxTwainControlXTrial.AxTwain (an AxHost wrapper of
' a COM control), which can't be had here: there is no COM, no TWAIN and no scanner, and Mono's
' AxHost can't create a window. Instead it is a plain Control (keeping OcxState only as a value)
' with one stand-in device whose Acquire yields a blank white page of the size and resolution set,
' raises OnAcquire, and can save that page as an image file or gather pages into a real PDF file
' with one image per page.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Namespace AxTwainControlXTrial

    Public Class AxTwain
        Inherits Control
        Implements ISupportInitialize

        Private Const _sNaprava As String = "Nadomestni skener (bela stran)"

        Private _objOcxState As AxHost.State
        Private _objSlika As Bitmap
        Private ReadOnly _aStrani As New SortedDictionary(Of Integer, Bitmap)

        Public Event OnAcquire As EventHandler

        ''' <summary>Index of the device used; -1 = none. The one stand-in device is 0.</summary>
        Public CurrentDevice As Integer = 0
        ' With no device dialog to show, the current settings are used either way.
        Public UseInterface As Boolean = True
        ''' <summary>0 = black/white, 1 = grey, 2 = RGB. The stand-in page is white in all of them.</summary>
        Public PixelType As Integer = 2
        ''' <summary>Dots per inch.</summary>
        Public Resolution As Double = 100
        ''' <summary>Unit of the Image* frame: 0 = inches, 1 = centimetres.</summary>
        Public Units As Integer = 0
        ' The frame of the page to acquire, A4 by default.
        Public ImageLeft As Double = 0
        Public ImageTop As Double = 0
        Public ImageRight As Double = 8.27
        Public ImageBottom As Double = 11.69

        Public Property OcxState() As AxHost.State
            Get
                Return _objOcxState
            End Get
            Set(ByVal value As AxHost.State)
                _objOcxState = value
            End Set
        End Property

        Public ReadOnly Property DeviceCount() As Integer
            Get
                Return 1
            End Get
        End Property

        Public ReadOnly Property DeviceName(ByVal index As Integer) As String
            Get
                If index <> 0 Then Throw New ArgumentOutOfRangeException("index")
                Return _sNaprava
            End Get
        End Property

        Public ReadOnly Property Connected() As Boolean
            Get
                Return CurrentDevice >= 0 AndAlso CurrentDevice < DeviceCount
            End Get
        End Property

        ''' <summary>The page last acquired.</summary>
        Public ReadOnly Property Picture() As Image
            Get
                Return _objSlika
            End Get
        End Property

        ''' <summary>How many images the last Acquire gave (0 before the first).</summary>
        Public ReadOnly Property ImageCount() As Integer
            Get
                Return If(_objSlika Is Nothing, 0, 1)
            End Get
        End Property

        ''' <summary>Chooses the device; with one device there is nothing to ask, so it is device 0.</summary>
        Public Sub SelectDevice()
            CurrentDevice = 0
        End Sub

        ''' <summary>Acquires one blank white page of the frame's size at Resolution and raises OnAcquire.</summary>
        Public Sub Acquire()
            If Not Connected Then Throw New InvalidOperationException("No TWAIN device is selected.")
            Dim nNaEnoto As Double = If(Units = 1, 1 / 2.54, 1.0)
            Dim nSirina As Double = (ImageRight - ImageLeft) * nNaEnoto
            Dim nVisina As Double = (ImageBottom - ImageTop) * nNaEnoto
            If nSirina <= 0 OrElse nVisina <= 0 Then
                nSirina = 8.27
                nVisina = 11.69
            End If
            Dim nDpi As Double = If(Resolution > 0, Resolution, 100)
            Dim objSlika As New Bitmap(Math.Max(1, CInt(nSirina * nDpi)), Math.Max(1, CInt(nVisina * nDpi)), PixelFormat.Format24bppRgb)
            objSlika.SetResolution(CSng(nDpi), CSng(nDpi))
            Using g As Graphics = Graphics.FromImage(objSlika)
                g.Clear(Color.White)
            End Using
            _objSlika = objSlika
            RaiseEvent OnAcquire(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Writes the page last acquired; the extension picks the format (.jpg .bmp .tif .png .gif .pdf).</summary>
        Public Sub SaveToFile(ByVal fileName As String)
            If _objSlika Is Nothing Then Throw New InvalidOperationException("No image has been acquired.")
            Select Case System.IO.Path.GetExtension(fileName).ToLowerInvariant()
                Case ".jpg", ".jpeg"
                    _objSlika.Save(fileName, ImageFormat.Jpeg)
                Case ".bmp"
                    _objSlika.Save(fileName, ImageFormat.Bmp)
                Case ".tif", ".tiff"
                    _objSlika.Save(fileName, ImageFormat.Tiff)
                Case ".png"
                    _objSlika.Save(fileName, ImageFormat.Png)
                Case ".gif"
                    _objSlika.Save(fileName, ImageFormat.Gif)
                Case ".pdf"
                    PdfSlike.Zapisi(fileName, New Bitmap() {_objSlika})
                Case Else
                    Throw New ArgumentException("Unknown image file extension: " & fileName)
            End Select
        End Sub

        ''' <summary>Forgets the pages gathered for the PDF.</summary>
        Public Sub ClearPDF()
            _aStrani.Clear()
        End Sub

        ''' <summary>Puts the page last acquired into the PDF as page number page (replacing one with that number).</summary>
        Public Sub AddToPDF(ByVal page As Integer)
            If _objSlika Is Nothing Then Throw New InvalidOperationException("No image has been acquired.")
            _aStrani(page) = _objSlika
        End Sub

        ''' <summary>Writes the gathered pages, in page-number order, as a PDF file.</summary>
        Public Sub WritePDF(ByVal fileName As String)
            PdfSlike.Zapisi(fileName, New List(Of Bitmap)(_aStrani.Values).ToArray())
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
