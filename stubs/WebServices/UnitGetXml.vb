' Stand-in for the fleet-tracking web service unit_get_xml (see Program.vb). It commands no real
' vehicles: it keeps in memory, while it runs, everything posted to it (routes, points of
' interest, messages, orders and sub-orders, drivers' responses, goals and memos), answers each
' post with a confirmation that repeats what was posted, and answers each GetXML_* operation with
' the posted records that fit its parameters (customer, machine, vehicle, order, reference number,
' response, date or period).
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Xml

''' <summary>
''' Izvedi routes each call by operation name, under a lock on the shared record list, to Objavi for
''' posts or Beri for reads, and every element returned is made by the one shared XmlDocument.
''' Objavi stores a post as a Zapis with the next id only when its status is OK. Deleting an order,
''' posting an order, or inserting a sub-order needs an earlier InsertXML_MainOrder that matches,
''' case-insensitively, each of customer, machine, vehicle and order the request gives; otherwise
''' the status is NI_NAROCILA and nothing is stored. Beri picks records through Izberi by date
''' window, by kind for a few operations, and by equal key values. It then lists distinct values,
''' one element per vehicle, the order's state, or each record, and sets stevilo to the number
''' picked.
''' </summary>
Public Class UnitGetXml

    Private Class Zapis
        Public Id As Long
        Public Operacija As String
        Public Cas As Date
        Public Parametri As List(Of KeyValuePair(Of String, String))

        Public Function Vrednost(ByVal sIme As String) As String
            For Each p In Parametri
                If p.Key = sIme Then Return p.Value
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>Operations that post something; each is stored as a record.</summary>
    Private Shared ReadOnly _aObjave As New HashSet(Of String) From {
        "PostXML_Route", "PostXML_PointOfInterest", "PostXML_Message", "PostXML_RefMessage",
        "InsertXML_MainOrder", "InsertXML_SubOrder", "InsertXML_RouteSubOrder",
        "PostXML_EntireOrder", "PostXML_MainOrder", "PostXML_SubOrder", "DeleteXML_Order",
        "PostXML_Response", "SetXML_VehicleGoal", "SetXML_VehicleMemo"}

    ''' <summary>Operations that read; the rest of the service's operations.</summary>
    Private Shared ReadOnly _aBranja As New HashSet(Of String) From {
        "GetXML_Data", "GetXML_Ping", "GetXML_OrderStatus", "GetXML_Response", "GetXML_Expences",
        "GetXML_Fuel", "GetXML_Status", "GetXML_BorderCrossing", "GetXML_PotniData",
        "GetXML_PotniDataRange", "GetXML_UnitsLocationData", "GetXML_UnitsGPSLocationData",
        "GetXML_UnitsLocationImage", "GetXML_TrailerHistory", "GetXML_YesterdaysMessages",
        "GetXML_MessageByRef", "GetXML_CANTemp", "GetXML_WorkRecords", "GetXML_ChatClients",
        "GetXML_FMSData", "GetXML_IOPLog", "GetXML_CustomerDrivers", "GetXML_DriverLogin"}

    ''' <summary>Parameters that pick records by equal value.</summary>
    Private Shared ReadOnly _aKljuci() As String = {"szCustomerID", "szMachineID", "szVehicleID", "szOrderID", "iMessageRefNo", "szResponse"}

    Private ReadOnly _aZapisi As New List(Of Zapis)
    Private _nZadnjiId As Long
    Private ReadOnly _objDok As New XmlDocument()

    ''' <summary>Runs one operation and returns the element that goes inside its Result.</summary>
    Public Function Izvedi(ByVal sOperacija As String, ByVal aParametri As List(Of KeyValuePair(Of String, String))) As XmlElement
        Dim objZahteva As New Zapis With {.Operacija = sOperacija, .Cas = Date.Now, .Parametri = aParametri}
        SyncLock _aZapisi
            If _aObjave.Contains(sOperacija) Then Return Objavi(objZahteva)
            If _aBranja.Contains(sOperacija) Then Return Beri(objZahteva)
        End SyncLock
        Throw New Program.SoapNapaka("soap:Client", "unit_get_xml nima operacije " & sOperacija & ".")
    End Function

    Private Function Objavi(ByVal z As Zapis) As XmlElement
        Dim sStatus As String = "OK"
        If z.Operacija = "DeleteXML_Order" OrElse z.Operacija.StartsWith("PostXML_") AndAlso z.Operacija.EndsWith("Order") Then
            ' An order is deleted or sent to the vehicle only if it was inserted before.
            If NajdiNarocilo(z).Count = 0 Then sStatus = "NI_NAROCILA"
        ElseIf z.Operacija = "InsertXML_SubOrder" OrElse z.Operacija = "InsertXML_RouteSubOrder" Then
            If NajdiNarocilo(z).Count = 0 Then sStatus = "NI_NAROCILA"
        End If
        If sStatus = "OK" Then
            _nZadnjiId += 1
            z.Id = _nZadnjiId
            _aZapisi.Add(z)
        End If
        Dim e As XmlElement = _objDok.CreateElement("Potrditev", Program.ServiceNs)
        e.SetAttribute("operacija", z.Operacija)
        e.SetAttribute("status", sStatus)
        If z.Id <> 0 Then e.SetAttribute("id", z.Id.ToString(CultureInfo.InvariantCulture))
        e.SetAttribute("cas", z.Cas.ToString("s", CultureInfo.InvariantCulture))
        DodajParametre(e, z)
        Return e
    End Function

    ''' <summary>The InsertXML_MainOrder records of the order the request names.</summary>
    Private Function NajdiNarocilo(ByVal z As Zapis) As List(Of Zapis)
        Return _aZapisi.FindAll(Function(r) r.Operacija = "InsertXML_MainOrder" AndAlso Ujema(r, z, {"szCustomerID", "szMachineID", "szVehicleID", "szOrderID"}))
    End Function

    ''' <summary>True when r has the value z gives for each of the keys z gives a value for.</summary>
    Private Shared Function Ujema(ByVal r As Zapis, ByVal z As Zapis, ByVal aKljuci As IEnumerable(Of String)) As Boolean
        For Each k As String In aKljuci
            Dim sVred As String = z.Vrednost(k)
            If Not String.IsNullOrEmpty(sVred) AndAlso Not String.Equals(r.Vrednost(k), sVred, StringComparison.OrdinalIgnoreCase) Then Return False
        Next
        Return True
    End Function

    Private Function Beri(ByVal z As Zapis) As XmlElement
        Dim e As XmlElement = _objDok.CreateElement("Podatki", Program.ServiceNs)
        e.SetAttribute("operacija", z.Operacija)
        e.SetAttribute("cas", z.Cas.ToString("s", CultureInfo.InvariantCulture))
        For Each p In z.Parametri
            If XmlReader.IsName(p.Key) Then e.SetAttribute(p.Key, p.Value)
        Next

        Dim aIzbrani As List(Of Zapis) = Izberi(z)
        Select Case z.Operacija
            Case "GetXML_Ping"
                ' Only how much the service holds for the caller.
            Case "GetXML_ChatClients"
                DodajRazlicne(e, aIzbrani, "szChatUser")
            Case "GetXML_CustomerDrivers"
                DodajRazlicne(e, aIzbrani, "szVoznikID")
            Case "GetXML_UnitsLocationData", "GetXML_UnitsGPSLocationData", "GetXML_UnitsLocationImage"
                DodajVozila(e, aIzbrani)
            Case "GetXML_OrderStatus"
                DodajStanjeNarocila(e, z, aIzbrani)
            Case Else
                For Each r In aIzbrani
                    e.AppendChild(ZapisXml(r))
                Next
        End Select
        e.SetAttribute("stevilo", aIzbrani.Count.ToString(CultureInfo.InvariantCulture))
        Return e
    End Function

    ''' <summary>The stored records the read's keys, kind and dates pick.</summary>
    Private Function Izberi(ByVal z As Zapis) As List(Of Zapis)
        Dim dOd As Date = Date.MinValue, dDo As Date = Date.MaxValue
        Dim sDan As String = If(z.Vrednost("dtmDate"), z.Vrednost("szDate"))
        If Not String.IsNullOrEmpty(sDan) Then
            dOd = Datum(sDan).Date
            dDo = dOd.AddDays(1)
        End If
        Dim aObdobje(,) As String = {{"dtmFrom", "dtmTo"}, {"dtmFromDate", "dtmToDate"}, {"dtmStartDate", "dtmEndDate"}}
        For i As Integer = 0 To aObdobje.GetLength(0) - 1
            Dim sOd As String = z.Vrednost(aObdobje(i, 0)), sDo As String = z.Vrednost(aObdobje(i, 1))
            If Not String.IsNullOrEmpty(sOd) Then dOd = Datum(sOd)
            If Not String.IsNullOrEmpty(sDo) Then
                dDo = Datum(sDo)
                ' A plain date as the end includes that whole day.
                If dDo.TimeOfDay = TimeSpan.Zero Then dDo = dDo.AddDays(1)
            End If
        Next
        Dim sUre As String = z.Vrednost("szHours")
        If Not String.IsNullOrEmpty(sUre) Then dOd = z.Cas.AddHours(-CDbl(Stevilo(sUre)))

        Dim aVrste As String() = Nothing
        Select Case z.Operacija
            Case "GetXML_YesterdaysMessages"
                aVrste = {"PostXML_Message", "PostXML_RefMessage"}
                dOd = z.Cas.Date.AddDays(-1)
                dDo = z.Cas.Date
            Case "GetXML_MessageByRef"
                aVrste = {"PostXML_RefMessage"}
            Case "GetXML_Response", "GetXML_CustomerDrivers"
                aVrste = {"PostXML_Response"}
        End Select

        Return _aZapisi.FindAll(Function(r) (aVrste Is Nothing OrElse Array.IndexOf(aVrste, r.Operacija) >= 0) _
                                    AndAlso r.Cas >= dOd AndAlso r.Cas < dDo _
                                    AndAlso UjemaZahtevi(r, z))
    End Function

    ' A record a read names by a key must carry that key with the same value.
    Private Shared Function UjemaZahtevi(ByVal r As Zapis, ByVal z As Zapis) As Boolean
        For Each k As String In _aKljuci
            Dim sVred As String = z.Vrednost(k)
            If String.IsNullOrEmpty(sVred) Then Continue For
            If Not String.Equals(r.Vrednost(k), sVred, StringComparison.OrdinalIgnoreCase) Then Return False
        Next
        Return True
    End Function

    Private Shared Function Datum(ByVal s As String) As Date
        Dim d As Date
        If Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d) Then Return d
        If Date.TryParse(s, CultureInfo.GetCultureInfo("sl-SI"), DateTimeStyles.AllowWhiteSpaces, d) Then Return d
        Throw New Program.SoapNapaka("soap:Client", "'" & s & "' ni datum.")
    End Function

    Private Shared Function Stevilo(ByVal s As String) As Double
        Dim n As Double
        If Double.TryParse(s.Trim().Replace(","c, "."c), NumberStyles.Float, CultureInfo.InvariantCulture, n) Then Return n
        Throw New Program.SoapNapaka("soap:Client", "'" & s & "' ni število.")
    End Function

    Private Function ZapisXml(ByVal r As Zapis) As XmlElement
        Dim e As XmlElement = _objDok.CreateElement("Zapis", Program.ServiceNs)
        e.SetAttribute("id", r.Id.ToString(CultureInfo.InvariantCulture))
        e.SetAttribute("operacija", r.Operacija)
        e.SetAttribute("cas", r.Cas.ToString("s", CultureInfo.InvariantCulture))
        DodajParametre(e, r)
        Return e
    End Function

    Private Sub DodajParametre(ByVal e As XmlElement, ByVal r As Zapis)
        For Each p In r.Parametri
            If XmlReader.IsName(p.Key) Then e.AppendChild(_objDok.CreateElement(p.Key, Program.ServiceNs)).InnerText = p.Value
        Next
    End Sub

    Private Sub DodajRazlicne(ByVal e As XmlElement, ByVal aZapisi As List(Of Zapis), ByVal sPolje As String)
        Dim aVidene As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each r In aZapisi
            Dim s As String = r.Vrednost(sPolje)
            If Not String.IsNullOrEmpty(s) AndAlso aVidene.Add(s) Then e.AppendChild(_objDok.CreateElement(sPolje, Program.ServiceNs)).InnerText = s
        Next
    End Sub

    ''' <summary>Each vehicle the records name, with the last goal and memo posted for it.</summary>
    Private Sub DodajVozila(ByVal e As XmlElement, ByVal aZapisi As List(Of Zapis))
        Dim aVozila As New Dictionary(Of String, XmlElement)(StringComparer.OrdinalIgnoreCase)
        For Each r In aZapisi
            Dim sVozilo As String = r.Vrednost("szVehicleID")
            If String.IsNullOrEmpty(sVozilo) Then Continue For
            Dim v As XmlElement = Nothing
            If Not aVozila.TryGetValue(sVozilo, v) Then
                v = _objDok.CreateElement("Vozilo", Program.ServiceNs)
                v.SetAttribute("szVehicleID", sVozilo)
                aVozila(sVozilo) = v
                e.AppendChild(v)
            End If
            v.SetAttribute("zadnjiZapis", r.Cas.ToString("s", CultureInfo.InvariantCulture))
            If r.Operacija = "SetXML_VehicleGoal" Then
                v.SetAttribute("szETALa", r.Vrednost("szETALa"))
                v.SetAttribute("szETALo", r.Vrednost("szETALo"))
            ElseIf r.Operacija = "SetXML_VehicleMemo" Then
                v.SetAttribute("szMemo", r.Vrednost("szMemo"))
            End If
        Next
    End Sub

    ''' <summary>The order's state from its records: inserted, sent to the vehicle or deleted, with its sub-orders and responses.</summary>
    Private Sub DodajStanjeNarocila(ByVal e As XmlElement, ByVal z As Zapis, ByVal aZapisi As List(Of Zapis))
        Dim sStanje As String = "NI_NAROCILA"
        For Each r In aZapisi
            Select Case r.Operacija
                Case "InsertXML_MainOrder"
                    sStanje = "VNESENO"
                Case "PostXML_EntireOrder", "PostXML_MainOrder", "PostXML_SubOrder"
                    sStanje = "POSLANO"
                Case "DeleteXML_Order"
                    sStanje = "IZBRISANO"
            End Select
        Next
        e.SetAttribute("stanje", sStanje)
        Dim sPodrobno As String = If(z.Vrednost("szSuborderDetail"), "").Trim().ToLowerInvariant()
        Dim bPodrobno As Boolean = sPodrobno = "1" OrElse sPodrobno = "true" OrElse sPodrobno = "da" OrElse sPodrobno = "yes"
        For Each r In aZapisi
            If bPodrobno OrElse Not r.Operacija.Contains("SubOrder") Then e.AppendChild(ZapisXml(r))
        Next
    End Sub

End Class
