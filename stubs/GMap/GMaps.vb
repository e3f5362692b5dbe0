' Stand-in for the GMap.NET map library (old 1.x API: GMaps, PointLatLng, MapRoute and the enums),
' which no registry here serves and whose map, geocoding and routing servers can't be reached.
' Instead of asking a server, geocoding looks the keywords up in a small list of places with their
' coordinates that ships with the stand-in (Kraji.txt, the places of the sample data) and finds
' nothing for others; a route between two points is the straight line between them.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO

Namespace GMap.NET

    Public Enum MapType
        GoogleMap
    End Enum

    Public Enum AccessMode
        ServerAndCache
    End Enum

    Public Enum LanguageType
        Slovenian
    End Enum

    ''' <summary>Raised by GMapControl when the map's centre moves.</summary>
    Public Delegate Sub CurrentPositionChanged(ByVal point As PointLatLng)

    ''' <summary>A point given by latitude and longitude in degrees.</summary>
    Public Structure PointLatLng
        Private _nLat As Double
        Private _nLng As Double

        Public Sub New(ByVal lat As Double, ByVal lng As Double)
            _nLat = lat
            _nLng = lng
        End Sub

        Public Property Lat() As Double
            Get
                Return _nLat
            End Get
            Set(ByVal value As Double)
                _nLat = value
            End Set
        End Property

        Public Property Lng() As Double
            Get
                Return _nLng
            End Get
            Set(ByVal value As Double)
                _nLng = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return String.Format(CultureInfo.InvariantCulture, "{{Lat={0:0.000000}, Lng={1:0.000000}}}", _nLat, _nLng)
        End Function
    End Structure

    ''' <summary>A named line of points.</summary>
    Public Class MapRoute
        Public ReadOnly Points As List(Of PointLatLng)
        Public ReadOnly Name As String

        Public Sub New(ByVal points As IEnumerable(Of PointLatLng), ByVal name As String)
            Me.Points = New List(Of PointLatLng)(points)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>
    ''' Compares geocoding keywords the way a person reads an address: case is ignored, and so are
    ''' spaces around the commas and empty parts ("Ljubljana , Slovenija" = "LJUBLJANA,SLOVENIJA").
    ''' </summary>
    Friend Class KeywordComparer
        Implements IEqualityComparer(Of String)

        Public Shared Function Normalize(ByVal keywords As String) As String
            Dim parts As New List(Of String)
            For Each s As String In If(keywords, "").Split(","c)
                If s.Trim() <> "" Then parts.Add(s.Trim().ToUpperInvariant())
            Next
            Return String.Join(",", parts.ToArray())
        End Function

        Public Overloads Function Equals(ByVal x As String, ByVal y As String) As Boolean Implements IEqualityComparer(Of String).Equals
            Return Normalize(x) = Normalize(y)
        End Function

        Public Overloads Function GetHashCode(ByVal obj As String) As Integer Implements IEqualityComparer(Of String).GetHashCode
            Return Normalize(obj).GetHashCode()
        End Function
    End Class

    ''' <summary>The map manager shared by all map controls.</summary>
    Public Class GMaps
        Private Shared ReadOnly _objInstance As New GMaps()

        Public Shared ReadOnly Property Instance() As GMaps
            Get
                Return _objInstance
            End Get
        End Property

        ' Kept as set; there is no server and no disk cache behind them here.
        Public Mode As AccessMode = AccessMode.ServerAndCache
        Public UseRouteCache As Boolean
        Public UseGeocoderCache As Boolean
        Public UsePlacemarkCache As Boolean
        Public Language As LanguageType = LanguageType.Slovenian

        ''' <summary>The only geocoder here: the keywords of the places of Kraji.txt to their points.</summary>
        Friend ReadOnly GeocoderCache As Dictionary(Of String, PointLatLng) = NaloziKraje()

        Private Shared Function NaloziKraje() As Dictionary(Of String, PointLatLng)
            Dim d As New Dictionary(Of String, PointLatLng)(New KeywordComparer())
            Using r As New StreamReader(GetType(GMaps).Assembly.GetManifestResourceStream("Kraji.txt"), System.Text.Encoding.UTF8)
                Do While r.Peek() >= 0
                    Dim aDeli As String() = r.ReadLine().Split(";"c)
                    If aDeli.Length <> 3 OrElse aDeli(0).StartsWith("#") Then Continue Do
                    d(aDeli(0)) = New PointLatLng(Double.Parse(aDeli(1), CultureInfo.InvariantCulture), Double.Parse(aDeli(2), CultureInfo.InvariantCulture))
                Loop
            End Using
            Return d
        End Function

        ''' <summary>
        ''' The route between two points: with no road network at hand it is the straight line from
        ''' start to end, named by its great-circle length.
        ''' </summary>
        Public Function GetRouteBetweenPoints(ByVal start As PointLatLng, ByVal [end] As PointLatLng, ByVal avoidHighways As Boolean, ByVal zoom As Integer) As MapRoute
            Dim nKm As Double = GetDistance(start, [end])
            Return New MapRoute(New PointLatLng() {start, [end]}, "Zračna črta " & nKm.ToString("0.0") & " km")
        End Function

        ''' <summary>Great-circle distance in kilometres (haversine, earth radius 6371 km).</summary>
        Friend Shared Function GetDistance(ByVal p1 As PointLatLng, ByVal p2 As PointLatLng) As Double
            Dim dLat As Double = (p2.Lat - p1.Lat) * Math.PI / 180
            Dim dLng As Double = (p2.Lng - p1.Lng) * Math.PI / 180
            Dim a As Double = Math.Sin(dLat / 2) ^ 2 + Math.Cos(p1.Lat * Math.PI / 180) * Math.Cos(p2.Lat * Math.PI / 180) * Math.Sin(dLng / 2) ^ 2
            Return 6371 * 2 * Math.Atan2(Math.Sqrt(a), Math.Sqrt(1 - a))
        End Function
    End Class

End Namespace
