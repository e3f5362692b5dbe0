' A map window built on GMap.NET that runs in one of two modes, chosen once at load. With an
' address given it geocodes that single address, centres the map on it and drops a red marker plus
' a draggable cross there. Without an address it asks for a phone-number user id and an optional
' start date, then plots each matching gps_log row as a green marker. Both modes create the
' overlays, add the map control to the form and set caching, language and zoom, with the trackbar
' kept as the zoom input. The print button copies the visible client area to a bitmap and prints
' it centred on one landscape page.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class Zemljevid

    ''' <summary>
    ''' Caller-set inputs read at load: a non-empty street, post code or town selects single-address
    ''' mode, and a non-empty _sDrzava is used as a code to look up a country name.
    ''' </summary>
    Public _sDrzava As String = "SLOVENIA"
    Public _sKraj As String = ""
    Public _sWhere As String = ""
    Public _sUlica As String = ""
    Public _sPosta As String = ""
    Public _bUpostevajPoslov As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Overlays are built in the load routines, so they stay Nothing until one of them has run;
    ''' topo holds the address markers and objects holds the route end markers.
    ''' </summary>
    Dim objects As GMapOverlay
    Dim states As GMapOverlay
    Dim routes As GMapOverlay
    Dim topo As GMapOverlay
    ''' <summary>
    ''' Route end points copied from currentMarker by the button handlers; until set they keep the
    ''' default PointLatLng value.
    ''' </summary>
    Dim r_start As PointLatLng
    Dim r_end As PointLatLng
    ''' <summary>
    ''' Created here rather than by the designer, and only added to Controls in the load routines.
    ''' </summary>
    Public WithEvents GMapControl1 As New GMapControl
    ''' <summary>
    ''' Both markers exist only in single-address mode; center is the cross that a left-button drag
    ''' moves.
    ''' </summary>
    Private currentMarker As GMapMarker
    Private center As GMapMarker
    Dim isMouseDown As Boolean = False

    Dim _xUser_ID As String

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Concatenation binds tighter than the comparison, so one filled field is enough; for
        ' example "" & "1000" & "" gives "1000", which selects the single-address view.
        If _sUlica & _sPosta & _sKraj <> "" Then _PrikaziEnoStranko() Else _PrikaziVecStrank()

    End Sub
    Private Sub _PrikaziVecStrank()
        Dim i As Integer

        Dim adord_temp As DataRow
        Dim adtb_temp As DataTable
        Dim adtb_stranke As DataTable
        Dim axFields As String()

        Dim aString As String
        Dim aPeriod As String

        Dim pSTR As String
        Dim pSTR_g2 As String
        Dim xPozicija As PointLatLng
        Dim xSTR As String

        adtb_temp = New DataTable
        adtb_stranke = New DataTable
        Try

            Label1.Text = "GPS SLEDENJE - PRIKAZ POTI"

            'Enable other markers than city name 
            routes = New GMapOverlay(GMapControl1, "routes")
            Me.GMapControl1.Overlays.Add(routes)

            'Enable other markers than city name 
            objects = New GMapOverlay(GMapControl1, "objects")
            Me.GMapControl1.Overlays.Add(objects)

            'Enable other markers than city name 
            topo = New GMapOverlay(GMapControl1, "topo")
            Me.GMapControl1.Overlays.Add(topo)

            'Enable other markers than city name 
            states = New GMapOverlay(GMapControl1, "states")
            Me.GMapControl1.Overlays.Add(states)

            Me.Controls.Add(Me.GMapControl1)


            'Enable Route Cache files 
            GMapControl1.Manager.Mode = AccessMode.ServerAndCache
            GMapControl1.Manager.UseRouteCache = True
            GMapControl1.Manager.UseGeocoderCache = True
            GMapControl1.Manager.UsePlacemarkCache = True

            GMapControl1.Manager.Language = LanguageType.Slovenian

            'set window to normal size 
            Me.GMapControl1.Dock = DockStyle.Fill
            ' The form takes the size of the MDI parent, and the docked map fills it.
            Me.Height = _MDIParent.Height
            Me.Width = _MDIParent.Width

            ' config map
            With Me.GMapControl1
                .MapType = GMap.NET.MapType.GoogleMap
                .MinZoom = 3
                .MaxZoom = 30
                .Zoom = 8
                Me.TrackBar1.Value = .Zoom
            End With


            ' The stored value is offered as the prompt default, and whatever is entered,
            ' including an empty string from Cancel, is passed back under the same key.
            _xUser_ID = _VARGLOB("GPS_LOG_USER", "S", Nothing, False, _gsUporabnik)
            _xUser_ID = InputBox("Uporabnik - telefonska številka:", "Pregled podatkov GPS loga", _xUser_ID)
            _VARGLOB("GPS_LOG_USER", "S", _xUser_ID, False, _gsUporabnik)

            pSTR_g2 = InputBox("Od datuma (prazno pomeni vse): ", "Pregled podatkov GPS loga", "")
            If pSTR_g2 <> "" Then
                ' A date the user typed that CDate cannot parse throws here, so the Catch below
                ' logs it and no points are plotted.
                aPeriod = " and datum_ura>=" & _PretvoriV_SQLDatum(CDate(pSTR_g2)) & ""
            Else
                aPeriod = ""
            End If

            Using old1 As New HDABase("P", 120)
                With old1
                    ' Single quotes in the id are doubled to keep it inside the SQL literal,
                    ' aPeriod already begins with " and", and ordering by time adds the markers
                    ' chronologically.
                    ._sSQL = "select datum_ura, user_id, lat, lon from gps_log WHERE User_id='" & _xUser_ID.ToString.Trim.Replace("'", "''") & "' " & aPeriod & " order by datum_ura "

                    ._FillDataTable(adtb_temp)
                End With
            End Using

            ' Markers are added to this overlay before it is attached to the control at the end of
            ' the loop.
            Dim girh As GMapOverlay = New GMapOverlay(GMapControl1, "OverlayOne")

            For Each adord_temp In adtb_temp.Rows
                ' LAT and LON are converted implicitly to Double; a row that will not convert ends
                ' the loop through the outer Catch.
                Dim mojaTocka As PointLatLng = New PointLatLng(adord_temp.Item("LAT"), adord_temp.Item("LON"))
                Dim girm As GMapMarkerGoogleGreen = New GMapMarkerGoogleGreen(mojaTocka)
                girm.ToolTipText = adord_temp.Item("DATUM_URA").ToString

                girh.Markers.Add(girm)
            Next
            Me.GMapControl1.Overlays.Add(girh)

            ' The view is centred on Ljubljana by geocoding, whatever area the plotted points
            ' cover.
            Me.GMapControl1.SetCurrentPositionByKeywords("LJUBLJANA, SLOVENIJA")

        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            ' Both tables are disposed even when a prompt, the query or the plotting fails.
            adtb_temp.Dispose()
            adtb_temp = Nothing
            adtb_stranke.Dispose()
            adtb_stranke = Nothing
        End Try


    End Sub

    Private Sub _PrikaziEnoStranko()

        Dim adord_temp As DataRow
        Dim adtb_temp As DataTable
        Dim axFields As String()

        Dim pSTR As String
        Dim pSTR_g2 As String
        Dim xPozicija As PointLatLng
        Dim xSTR As String
        'Enable other markers than city name 
        routes = New GMapOverlay(GMapControl1, "routes")
        Me.GMapControl1.Overlays.Add(routes)

        'Enable other markers than city name 
        objects = New GMapOverlay(GMapControl1, "objects")
        Me.GMapControl1.Overlays.Add(objects)

        'Enable other markers than city name 
        topo = New GMapOverlay(GMapControl1, "topo")
        Me.GMapControl1.Overlays.Add(topo)

        Me.Controls.Add(Me.GMapControl1)


        Label1.Text = "LOKACIJA ZA STRANKO"
        xSTR = ""
        ' An empty code falls back to a fixed country name. An unknown code clears the name, so no
        ' country is appended to the address.
        If _sDrzava = "" Then
            _sDrzava = "SLOVENIJA"
        Else
            Using ole As New HDABase("P", 120)
                With ole
                    ._sSQL = "select naziv from drzave where sifra='" & _sDrzava.Replace("'", "''") & "'"
                    ._FillDataReader()
                    If ._objDataReader.HasRows = True Then
                        ._objDataReader.Read()
                        _sDrzava = ._objDataReader(0).ToString
                    Else
                        _sDrzava = ""
                    End If
                End With
            End Using
        End If

        ' Example: street "Trg 1", post "1000" and country "SLOVENIJA" give "Trg
        ' 1,1000,SLOVENIJA". The post code wins over the town, and an empty street leaves a
        ' leading comma.
        xSTR = _sUlica

        If _sPosta <> "" Then
            xSTR = xSTR & "," & _sPosta
        ElseIf _sKraj <> "" Then
            xSTR = xSTR & "," & _sKraj
        End If

        If _sDrzava <> "" Then
            xSTR = xSTR & "," & _sDrzava
        End If

        'Enable Route Cache files 
        GMapControl1.Manager.Mode = AccessMode.ServerAndCache
        GMapControl1.Manager.UseRouteCache = True
        GMapControl1.Manager.UseGeocoderCache = True
        GMapControl1.Manager.UsePlacemarkCache = True

        GMapControl1.Manager.Language = LanguageType.Slovenian

        'set window to normal size 
        Me.GMapControl1.Dock = DockStyle.Fill
        Me.GMapControl1.Height = _MDIParent.Height
        Me.GMapControl1.Width = _MDIParent.Height

        ' config map
        With Me.GMapControl1
            ' Geocoding runs after the cache and language settings above, so they apply to it. The
            ' resulting Position is what both markers below are placed on.
            .SetCurrentPositionByKeywords(xSTR)
            .MapType = GMap.NET.MapType.GoogleMap
            .MinZoom = 3
            .MaxZoom = 20
            .Zoom = 14
            Me.TrackBar1.Value = .Zoom
        End With

        Dim girh As GMapOverlay = New GMapOverlay(Me.GMapControl1, "OverlayOne")
        Me.GMapControl1.Overlays.Add(girh)


        currentMarker = New GMapMarkerGoogleRed(GMapControl1.Position)
        ' Excluded from hit testing so the red marker does not take mouse interaction from the
        ' map.
        currentMarker.IsHitTestVisible = False
        topo.Markers.Add(currentMarker)

        center = New GMapMarkerCross(GMapControl1.Position)
        topo.Markers.Add(center)

    End Sub

    Private Function GetFormImage() As Drawing.Bitmap
        ' Copies the on-screen pixels of the client area with BitBlt. Both device contexts are
        ' released before the bitmap is returned, because a Graphics cannot be used while its HDC
        ' is held.
        Dim TheGridGraphics As Graphics = Me.CreateGraphics
        Dim Picture As New Bitmap(ClientSize.Width, ClientSize.Height, TheGridGraphics)
        Dim shot As Graphics = Graphics.FromImage(Picture)
        Dim hdc1, hdc2 As IntPtr

        hdc1 = shot.GetHdc()
        hdc2 = TheGridGraphics.GetHdc()

        BitBlt(hdc1, 0, 0, ClientSize.Width, ClientSize.Height, hdc2, 0, 0, SRCCOPY)

        TheGridGraphics.ReleaseHdc(hdc2)
        shot.ReleaseHdc(hdc1)

        Return Picture

    End Function

    '--- These API calls are used to capture the form's image 
    Private Declare Auto Function BitBlt Lib "gdi32.dll" _
            (ByVal hdcDest As IntPtr, _
                    ByVal nXDest As Integer, _
                    ByVal nYDest As Integer, _
                    ByVal nWidth As Integer, _
                    ByVal nHeight As Integer, _
                    ByVal hdcSrc As IntPtr, _
                    ByVal nXSrc As Integer, _
                    ByVal nYSrc As Integer, _
                    ByVal dwRop As Integer) As Boolean

    ''' <summary>
    ''' The GDI SRCCOPY raster operation, which copies source pixels unchanged.
    ''' </summary>
    Private Const SRCCOPY As Integer = &HCC0020

    Private m_PrintBitmap As Bitmap


    '--- This property is used to print the object bitmap. 
    '--- Its use is required if you need to preserve the event code for the print document 
    Private WithEvents m_PrintDocument As System.Drawing.Printing.PrintDocument



    '--- This is the event handler for the print page event of the print document 
    Private Sub m_PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage

        ' Integer-division centring inside the margins: margin X 100, width 900 and a 700-wide
        ' bitmap give 100 + 200 \ 2 = 200. A bitmap wider than the margins gets a smaller x and
        ' overhangs them.
        Dim x As Integer = e.MarginBounds.X + (e.MarginBounds.Width - m_PrintBitmap.Width) \ 2
        Dim y As Integer = e.MarginBounds.Y + (e.MarginBounds.Height - m_PrintBitmap.Height) \ 2

        '--- draw the stored bitmap (i.e. the form) 
        e.Graphics.DrawImage(m_PrintBitmap, x, y)
        ' The whole image fits on one page, so printing stops after it.
        e.HasMorePages = False
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Uses whatever r_start and r_end hold. When no route comes back, nothing is added and the
        ' view does not change.
        Dim route As MapRoute = GMaps.Instance.GetRouteBetweenPoints(r_start, r_end, False, GMapControl1.Zoom)

        If route IsNot Nothing Then
            ' add route
            Dim r As GMapRoute = New GMapRoute(route.Points, route.Name)
            ' Route and end markers accumulate in their overlays on each call; earlier ones are
            ' not cleared.
            Me.routes.Routes.Add(r)

            ' add route start/end marks
            Dim mStart As GMapMarker = New GMapMarkerGoogleRed(r_start)
            mStart.ToolTipText = "Start: " + route.Name
            mStart.ToolTipMode = MarkerTooltipMode.Always


            Dim mEnd As GMapMarker = New GMapMarkerGoogleGreen(r_end)
            mEnd.ToolTipText = "End: " + r_end.ToString
            mEnd.ToolTipMode = MarkerTooltipMode.Always


            Me.objects.Markers.Add(mStart)
            Me.objects.Markers.Add(mEnd)

            ' zoom
            Me.GMapControl1.ZoomAndCenterRoute(r)
        End If
    End Sub

    ''' <summary>
    ''' Reads currentMarker, which is only created in single-address mode.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        ' set route start
        r_start = currentMarker.Position
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' set route end

        r_end = currentMarker.Position
    End Sub

    Private Sub GMapControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GMapControl1.Click

    End Sub

    Private Sub GMapControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GMapControl1.MouseUp
        ' mouse up
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.isMouseDown = False
        End If
    End Sub

    Private Sub GMapControl1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GMapControl1.MouseDown
        ' mouse down
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
        End If
    End Sub

    Private Sub GMapControl1_OnCurrentPositionChanged1(ByVal point As PointLatLng) Handles GMapControl1.OnCurrentPositionChanged
    End Sub

    ''' <summary>
    ''' Gives the map focus on hover so that wheel events reach it.
    ''' </summary>
    Private Sub GMapControl1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GMapControl1.MouseEnter
        ' fokus mapa //
        Me.GMapControl1.Focus()
    End Sub

    Dim myPosition As PointLatLng
    ''' <summary>
    ''' Shows the lat/lng under the cursor in Label2 and drags the cross with the left button. The
    ''' Try swallows any failure, such as the cross not existing in multi-point mode.
    ''' </summary>
    Private Sub GMapControl1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GMapControl1.MouseMove
        Try
            myPosition = GMapControl1.FromLocalToLatLng(e.X, e.Y)

            Me.Label2.Text = myPosition.ToString

            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                Me.center.Position = Me.myPosition

            End If
        Catch noex As Exception

        End Try
    End Sub
 
    ''' <summary>
    ''' The trackbar value is the zoom level, set from the map's initial zoom during load.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar1.Scroll
        Me.GMapControl1.Zoom = Me.TrackBar1.Value
    End Sub

    ''' <summary>
    ''' Captures the form before the print document exists, so the PrintPage handler always has a
    ''' bitmap to draw.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton1.Click
        '--- This method is the subroutine called when the printing 
        '--- toolstrip button is clicked. 


        m_PrintBitmap = GetFormImage()
        ' Assigning to the WithEvents field attaches m_PrintDocument_PrintPage, and Print raises
        ' that event for the single page.
        m_PrintDocument = New System.Drawing.Printing.PrintDocument
        m_PrintDocument.DefaultPageSettings.Landscape = True
        m_PrintDocument.Print()

    End Sub

    ''' <summary>
    ''' Each wheel event changes zoom by exactly one level, whatever the size of the delta; the
    ''' trackbar position is not updated here.
    ''' </summary>
    Private Sub GMapControl1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GMapControl1.MouseWheel
        'control different scroll with MouseWheel 
        If e.Delta < 0 Then
            Me.GMapControl1.Zoom = Me.GMapControl1.Zoom - 1 'zoom out 
        ElseIf e.Delta > 0 Then
            Me.GMapControl1.Zoom = Me.GMapControl1.Zoom + 1 'zoom in 
        End If
    End Sub

End Class
