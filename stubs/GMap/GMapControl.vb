' Stand-in for the GMap.NET WinForms map control (old 1.x API: GMapControl, GMapOverlay, GMapRoute),
' which no registry here serves and whose tile servers can't be reached. Instead of map tiles it
' draws a plain background, and on it the routes (as lines) and markers of its overlays in the
' web-mercator projection, centred on Position at the given Zoom. Geocoding answers from the
' places GMaps knows (GMaps.vb).
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace GMap.NET.WindowsForms

    Public Enum MarkerTooltipMode
        OnMouseOver
        Always
    End Enum

    ''' <summary>A list that tells its owner when something is added, replaced or removed.</summary>
    Public Class ChangeList(Of T)
        Inherits Collection(Of T)

        Private ReadOnly _objOnInsert As Action(Of T)
        Private ReadOnly _objOnChange As Action

        Friend Sub New(ByVal onInsert As Action(Of T), ByVal onChange As Action)
            _objOnInsert = onInsert
            _objOnChange = onChange
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            If _objOnInsert IsNot Nothing Then _objOnInsert(item)
            _objOnChange()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            MyBase.SetItem(index, item)
            If _objOnInsert IsNot Nothing Then _objOnInsert(item)
            _objOnChange()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            _objOnChange()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _objOnChange()
        End Sub
    End Class

    ''' <summary>A route shown on the map.</summary>
    Public Class GMapRoute
        Inherits MapRoute

        Public Sub New(ByVal points As IEnumerable(Of PointLatLng), ByVal name As String)
            MyBase.New(points, name)
        End Sub
    End Class

    ''' <summary>A named layer of markers and routes belonging to one map control.</summary>
    Public Class GMapOverlay
        Friend ReadOnly Control As GMapControl
        Friend ReadOnly Id As String
        Public ReadOnly Markers As ChangeList(Of GMapMarker)
        Public ReadOnly Routes As ChangeList(Of GMapRoute)

        Public Sub New(ByVal control As GMapControl, ByVal id As String)
            Me.Control = control
            Me.Id = id
            Markers = New ChangeList(Of GMapMarker)(Sub(m) m.Overlay = Me, AddressOf Osvezi)
            Routes = New ChangeList(Of GMapRoute)(Nothing, AddressOf Osvezi)
        End Sub

        Friend Sub Osvezi()
            If Control IsNot Nothing Then Control.Invalidate()
        End Sub
    End Class

    ''' <summary>A point marker; the kinds differ only in how they are drawn.</summary>
    Public MustInherit Class GMapMarker
        Private _objPosition As PointLatLng
        Friend Overlay As GMapOverlay

        ' Set by the program; the markers are drawn without tooltips and take no mouse input here.
        Public ToolTipText As String = ""
        Public ToolTipMode As MarkerTooltipMode = MarkerTooltipMode.OnMouseOver
        Public IsHitTestVisible As Boolean = True

        Protected Sub New(ByVal p As PointLatLng)
            _objPosition = p
        End Sub

        Public Property Position() As PointLatLng
            Get
                Return _objPosition
            End Get
            Set(ByVal value As PointLatLng)
                _objPosition = value
                If Overlay IsNot Nothing Then Overlay.Osvezi()
            End Set
        End Property

        ''' <summary>Draws the marker whose point lies at local pixel p.</summary>
        Protected Friend MustOverride Sub OnRender(ByVal g As Graphics, ByVal p As Point)
    End Class

    ''' <summary>The map control.</summary>
    Public Class GMapControl
        Inherits UserControl

        Private _objPosition As PointLatLng
        Private _nZoom As Integer

        Public MapType As MapType = MapType.GoogleMap
        Public MinZoom As Integer = 0
        Public MaxZoom As Integer = 30
        Public ReadOnly Overlays As ChangeList(Of GMapOverlay)

        Public Event OnCurrentPositionChanged As CurrentPositionChanged

        Public Sub New()
            Overlays = New ChangeList(Of GMapOverlay)(Nothing, AddressOf Invalidate)
            DoubleBuffered = True
            BackColor = Color.FromArgb(233, 229, 220)
        End Sub

        Public ReadOnly Property Manager() As GMaps
            Get
                Return GMaps.Instance
            End Get
        End Property

        ''' <summary>The zoom level, kept between MinZoom and MaxZoom.</summary>
        Public Property Zoom() As Integer
            Get
                Return _nZoom
            End Get
            Set(ByVal value As Integer)
                _nZoom = Math.Max(MinZoom, Math.Min(MaxZoom, value))
                Invalidate()
            End Set
        End Property

        ''' <summary>The point at the centre of the control.</summary>
        Public Property Position() As PointLatLng
            Get
                Return _objPosition
            End Get
            Set(ByVal value As PointLatLng)
                _objPosition = value
                Invalidate()
                RaiseEvent OnCurrentPositionChanged(value)
            End Set
        End Property

        ''' <summary>
        ''' Centres the map on the place the geocoder finds for the keywords and returns True; for
        ''' keywords it does not know the map stays where it is and the answer is False.
        ''' </summary>
        Public Function SetCurrentPositionByKeywords(ByVal keys As String) As Boolean
            Dim p As PointLatLng
            If Not Manager.GeocoderCache.TryGetValue(If(keys, ""), p) Then Return False
            Position = p
            Return True
        End Function

        ''' <summary>Centres the route and picks the largest zoom at which all its points are visible.</summary>
        Public Function ZoomAndCenterRoute(ByVal route As MapRoute) As Boolean
            If route Is Nothing OrElse route.Points.Count = 0 Then Return False
            Dim nMinX, nMinY As Double, nMaxX, nMaxY As Double
            nMinX = Double.MaxValue : nMinY = Double.MaxValue : nMaxX = Double.MinValue : nMaxY = Double.MinValue
            For Each p As PointLatLng In route.Points
                Dim w As PointF = VSvet(p, 0)
                nMinX = Math.Min(nMinX, w.X) : nMaxX = Math.Max(nMaxX, w.X)
                nMinY = Math.Min(nMinY, w.Y) : nMaxY = Math.Max(nMaxY, w.Y)
            Next
            Dim nZ As Integer = MaxZoom
            Do While nZ > MinZoom AndAlso ((nMaxX - nMinX) * 2 ^ nZ > Math.Max(1, Width - 20) OrElse (nMaxY - nMinY) * 2 ^ nZ > Math.Max(1, Height - 20))
                nZ -= 1
            Loop
            Zoom = nZ
            Position = IzSveta(New PointF(CSng((nMinX + nMaxX) / 2), CSng((nMinY + nMaxY) / 2)), 0)
            Return True
        End Function

        ''' <summary>The point at pixel (x, y) of the control.</summary>
        Public Function FromLocalToLatLng(ByVal x As Integer, ByVal y As Integer) As PointLatLng
            Dim c As PointF = VSvet(_objPosition, _nZoom)
            Return IzSveta(New PointF(CSng(c.X + x - Width / 2.0), CSng(c.Y + y - Height / 2.0)), _nZoom)
        End Function

        ''' <summary>The pixel of the control at which a point lies.</summary>
        Friend Function FromLatLngToLocal(ByVal p As PointLatLng) As Point
            Dim c As PointF = VSvet(_objPosition, _nZoom)
            Dim w As PointF = VSvet(p, _nZoom)
            Return New Point(CInt(Math.Round(w.X - c.X + Width / 2.0)), CInt(Math.Round(w.Y - c.Y + Height / 2.0)))
        End Function

        ' Web-mercator "world" pixel of a point: the whole earth is 256 * 2^zoom pixels square.
        Private Shared Function VSvet(ByVal p As PointLatLng, ByVal zoom As Integer) As PointF
            Dim nVel As Double = 256 * 2 ^ zoom
            Dim nLat As Double = Math.Max(-85.05112878, Math.Min(85.05112878, p.Lat))
            Dim nSin As Double = Math.Sin(nLat * Math.PI / 180)
            Dim x As Double = (p.Lng + 180) / 360 * nVel
            Dim y As Double = (0.5 - Math.Log((1 + nSin) / (1 - nSin)) / (4 * Math.PI)) * nVel
            Return New PointF(CSng(x), CSng(y))
        End Function

        Private Shared Function IzSveta(ByVal w As PointF, ByVal zoom As Integer) As PointLatLng
            Dim nVel As Double = 256 * 2 ^ zoom
            Dim nLng As Double = w.X / nVel * 360 - 180
            Dim n As Double = Math.PI - 2 * Math.PI * w.Y / nVel
            Dim nLat As Double = 180 / Math.PI * Math.Atan(0.5 * (Math.Exp(n) - Math.Exp(-n)))
            Return New PointLatLng(nLat, nLng)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

            For Each o As GMapOverlay In Overlays
                For Each r As GMapRoute In o.Routes
                    If r.Points.Count > 1 Then
                        Dim aTocke As New List(Of Point)
                        For Each p As PointLatLng In r.Points
                            aTocke.Add(FromLatLngToLocal(p))
                        Next
                        Using pen As New Pen(Color.FromArgb(160, Color.MidnightBlue), 4)
                            g.DrawLines(pen, aTocke.ToArray())
                        End Using
                    End If
                Next
            Next

            For Each o As GMapOverlay In Overlays
                For Each m As GMapMarker In o.Markers
                    m.OnRender(g, FromLatLngToLocal(m.Position))
                Next
            Next
        End Sub
    End Class

End Namespace

Namespace GMap.NET.WindowsForms.Markers

    ''' <summary>A pin with its tip on the point.</summary>
    Public MustInherit Class GMapMarkerPin
        Inherits GMapMarker

        Private ReadOnly _objBarva As Color

        Protected Sub New(ByVal p As PointLatLng, ByVal barva As Color)
            MyBase.New(p)
            _objBarva = barva
        End Sub

        Protected Friend Overrides Sub OnRender(ByVal g As Graphics, ByVal p As Point)
            Using br As New SolidBrush(_objBarva), pen As New Pen(Color.FromArgb(60, 60, 60))
                Dim aKonica() As Point = {p, New Point(p.X - 6, p.Y - 14), New Point(p.X + 6, p.Y - 14)}
                g.FillPolygon(br, aKonica)
                g.FillEllipse(br, p.X - 8, p.Y - 26, 16, 16)
                g.DrawEllipse(pen, p.X - 8, p.Y - 26, 16, 16)
                g.FillEllipse(Brushes.White, p.X - 3, p.Y - 21, 6, 6)
            End Using
        End Sub

    End Class

    Public Class GMapMarkerGoogleGreen
        Inherits GMapMarkerPin

        Public Sub New(ByVal p As PointLatLng)
            MyBase.New(p, Color.FromArgb(0, 160, 60))
        End Sub
    End Class

    Public Class GMapMarkerGoogleRed
        Inherits GMapMarkerPin

        Public Sub New(ByVal p As PointLatLng)
            MyBase.New(p, Color.FromArgb(220, 40, 30))
        End Sub
    End Class

    ''' <summary>A cross centred on the point.</summary>
    Public Class GMapMarkerCross
        Inherits GMapMarker

        Public Sub New(ByVal p As PointLatLng)
            MyBase.New(p)
        End Sub

        Protected Friend Overrides Sub OnRender(ByVal g As Graphics, ByVal p As Point)
            Using pen As New Pen(Color.Red, 2)
                g.DrawLine(pen, p.X - 8, p.Y, p.X + 8, p.Y)
                g.DrawLine(pen, p.X, p.Y - 8, p.X, p.Y + 8)
            End Using
        End Sub

    End Class

End Namespace
