' Stand-in for OpenOffice/LibreOffice reached over its COM bridge, CreateObject("com.sun.star.ServiceManager").
' There is no office program (and no COM) here: the service manager hands out the one desktop of
' the process and the UNO structs PropertyValue and Size. The desktop "loads" a document from its
' file (a file that is not there gives Nothing, as the office does) and makes it the current
' component; pictures inserted into a text document are kept with their picture URL and size.
' Nothing is shown. Written from the calls in ExportOpenOffice.vb only.

Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.com.sun.star

    <ProgId("com.sun.star.ServiceManager")>
    Public Class ServiceManager
        ' Every CreateObject gives a new manager, but they all reach the same office.
        Private Shared ReadOnly _objNamizje As New Desktop

        ''' <summary>The desktop for "com.sun.star.frame.Desktop"; Nothing for a service not offered.</summary>
        Public Function createInstance(ByVal ServiceSpecifier As String) As Object
            If ServiceSpecifier = "com.sun.star.frame.Desktop" Then Return _objNamizje
            Return Nothing
        End Function

        Public Function Bridge_GetStruct(ByVal StructName As String) As Object
            Select Case StructName
                Case "com.sun.star.beans.PropertyValue" : Return New PropertyValue
                Case "com.sun.star.awt.Size" : Return New Size
            End Select
            Throw New ArgumentException("Strukture ni: " & StructName)
        End Function
    End Class

    Public Class PropertyValue
        Public Name As String
        Public Value As Object
    End Class

    ''' <summary>A size in 1/100 mm.</summary>
    Public Class Size
        Public Width As Integer
        Public Height As Integer
    End Class

    Public Class Desktop
        Private _objTrenutni As TextDocument

        Public Function getCurrentComponent() As Object
            Return _objTrenutni
        End Function

        ''' <summary>
        ''' Opens the file of a file URL ("private:factory/..." gives a new empty document) and makes
        ''' it the current component.
        ''' </summary>
        Public Function loadComponentFromURL(ByVal URL As String, ByVal TargetFrameName As String, ByVal SearchFlags As Integer, ByVal Arguments As Object) As Object
            If Not URL.StartsWith("private:factory/") AndAlso Not File.Exists(_PotIzUrl(URL)) Then Return Nothing
            Dim _objDok As New TextDocument
            _objTrenutni = _objDok
            Return _objDok
        End Function

        Friend Shared Function _PotIzUrl(ByVal _sUrl As String) As String
            Dim _sPot As String = Uri.UnescapeDataString(If(_sUrl.StartsWith("file:///"), _sUrl.Substring(8), _sUrl))
            ' "file:///C:/x" is a drive path; on this system "file:///" & "/tmp/x" keeps its slash.
            If Path.DirectorySeparatorChar = "/"c AndAlso Not _sPot.StartsWith("/") AndAlso Not (_sPot.Length > 1 AndAlso _sPot(1) = ":"c) Then _sPot = "/" & _sPot
            Return _sPot.Replace("/"c, Path.DirectorySeparatorChar)
        End Function
    End Class

    Public Class TextDocument
        Private ReadOnly _objSlike As New GraphicObjects
        Private ReadOnly _objBesedilo As Text
        Private ReadOnly _objKrmilnik As Controller

        Public Sub New()
            _objBesedilo = New Text(Me)
            _objKrmilnik = New Controller(_objBesedilo)
        End Sub

        Friend ReadOnly Property _objGrafike As GraphicObjects
            Get
                Return _objSlike
            End Get
        End Property

        Public Function createInstance(ByVal ServiceSpecifier As String) As Object
            If ServiceSpecifier = "com.sun.star.text.GraphicObject" Then Return New GraphicObject
            Return Nothing
        End Function

        Public Function getGraphicObjects() As GraphicObjects
            Return _objSlike
        End Function

        Public Function getText() As Text
            Return _objBesedilo
        End Function

        Public Function getCurrentController() As Controller
            Return _objKrmilnik
        End Function
    End Class

    ''' <summary>The text of a document; content inserted into it goes to the document.</summary>
    Public Class Text
        Private ReadOnly _objDok As TextDocument

        Friend Sub New(ByVal _objDokument As TextDocument)
            _objDok = _objDokument
        End Sub

        Public Function createTextCursor() As TextCursor
            Return New TextCursor(Me)
        End Function

        Public Sub insertTextContent(ByVal Range As Object, ByVal Content As Object, ByVal Absorb As Boolean)
            If TypeOf Content Is GraphicObject Then _objDok._objGrafike._Dodaj(CType(Content, GraphicObject))
        End Sub
    End Class

    Public Class TextCursor
        Private ReadOnly _objBesedilo As Text

        Friend Sub New(ByVal _objB As Text)
            _objBesedilo = _objB
        End Sub

        Public Function getText() As Text
            Return _objBesedilo
        End Function
    End Class

    Public Class Controller
        Private ReadOnly _objKazalec As TextCursor

        Friend Sub New(ByVal _objBesedilo As Text)
            _objKazalec = New TextCursor(_objBesedilo)
        End Sub

        Public Function getViewCursor() As TextCursor
            Return _objKazalec
        End Function
    End Class

    Public Class GraphicObjects
        Private ReadOnly _lSlike As New List(Of GraphicObject)

        Friend Sub _Dodaj(ByVal _objSlika As GraphicObject)
            _objSlika._sIme = "Image" & (_lSlike.Count + 1)
            _lSlike.Add(_objSlika)
        End Sub

        Public Function getByIndex(ByVal Index As Integer) As Object
            Return _lSlike(Index)
        End Function

        Public Function getByName(ByVal Name As String) As Object
            For Each _objSlika As GraphicObject In _lSlike
                If _objSlika._sIme = Name Then Return _objSlika
            Next
            Throw New ArgumentException("Slike ni: " & Name)
        End Function
    End Class

    Public Class GraphicObject
        Friend _sIme As String
        Private _objVelikost As New Size

        Public Property GraphicURL As String

        Public Sub setSize(ByVal aSize As Object)
            _objVelikost = CType(aSize, Size)
        End Sub

    End Class

End Namespace
