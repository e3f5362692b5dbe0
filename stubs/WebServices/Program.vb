' Stand-in SOAP servers for the program's two web-service proxies, whose real hosts can't be
' reached here: TempConvert (src/WebReference, path /TempConvert.asmx) and the fleet-tracking
' service unit_get_xml (src/com/lorrodex/webservices, path /unit_get_xml.asmx). Both speak SOAP 1.1
' document/literal (wrapped) in namespace http://tempuri.org/, as the proxies expect.
' Every port listened on serves both paths; by default 127.0.0.1:8731 and 127.0.0.1:8732, the two
' URLs in the program's settings.
'
'   dotnet run --project stubs/WebServices [-- --port 8731 --port 8732]
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Xml

Module Program

    Public Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Public Const ServiceNs As String = "http://tempuri.org/"

    ''' <summary>A request the service can't answer; it goes back as a soap:Fault.</summary>
    Public Class SoapNapaka
        Inherits Exception
        Public ReadOnly Koda As String

        Public Sub New(ByVal koda As String, ByVal sporocilo As String)
            MyBase.New(sporocilo)
            Me.Koda = koda
        End Sub
    End Class

    Private ReadOnly _objFlota As New UnitGetXml()

    Function Main(ByVal args() As String) As Integer
        Dim aVrata As New List(Of Integer)
        For i As Integer = 0 To args.Length - 1
            If args(i) = "--port" AndAlso i + 1 < args.Length Then
                Dim n As Integer
                If Not Integer.TryParse(args(i + 1), n) OrElse n <= 0 OrElse n > 65535 Then
                    Console.Error.WriteLine("Napačna vrata: " & args(i + 1))
                    Return 2
                End If
                aVrata.Add(n)
                i += 1
            Else
                Console.Error.WriteLine("Uporaba: WebServices [--port N]...   (privzeto --port 8731 --port 8732)")
                Return 2
            End If
        Next
        If aVrata.Count = 0 Then aVrata.AddRange({8731, 8732})

        Dim objPoslusalec As New HttpListener()
        For Each n As Integer In aVrata
            objPoslusalec.Prefixes.Add("http://127.0.0.1:" & n & "/")
        Next
        objPoslusalec.Start()
        For Each n As Integer In aVrata
            Console.WriteLine("Poslušam na http://127.0.0.1:" & n & "/TempConvert.asmx in /unit_get_xml.asmx")
        Next

        Do
            Dim objKontekst As HttpListenerContext = objPoslusalec.GetContext()
            ThreadPool.QueueUserWorkItem(Sub(x) Obdelaj(objKontekst))
        Loop
    End Function

    Private Sub Obdelaj(ByVal k As HttpListenerContext)
        Dim sPot As String = k.Request.Url.AbsolutePath
        Dim sOperacija As String = ""
        Try
            ' Every method except POST gets a 405 with plain text here, including GET and so also
            ' a ?WSDL query. An ASP.NET .asmx service answers GET with an HTML help page, or with
            ' its WSDL description when the query is ?WSDL.
            If k.Request.HttpMethod <> "POST" Then
                Odgovori(k, 405, "text/plain; charset=utf-8", Encoding.UTF8.GetBytes("Samo SOAP POST." & vbLf))
                Return
            End If

            Dim objZahteva As New XmlDocument()
            objZahteva.Load(k.Request.InputStream)
            Dim objTelo As XmlElement = Nothing
            For Each n As XmlNode In objZahteva.DocumentElement.ChildNodes
                If TypeOf n Is XmlElement AndAlso n.LocalName = "Body" AndAlso n.NamespaceURI = SoapNs Then objTelo = DirectCast(n, XmlElement)
            Next
            Dim objOp As XmlElement = Nothing
            If objTelo IsNot Nothing Then
                For Each n As XmlNode In objTelo.ChildNodes
                    If TypeOf n Is XmlElement Then
                        objOp = DirectCast(n, XmlElement)
                        Exit For
                    End If
                Next
            End If
            If objOp Is Nothing Then Throw New SoapNapaka("soap:Client", "Zahteva nima SOAP telesa.")
            ' The operation is taken from the local name of the first element inside soap:Body,
            ' and the SOAPAction header is never read. An ASP.NET .asmx service routes a SOAP 1.1
            ' request by its SOAPAction header by default, so here a request with a wrong or
            ' missing SOAPAction is still answered.
            sOperacija = objOp.LocalName

            ' The parameters in the order they came, by element name (missing ones were Nothing).
            Dim aParametri As New List(Of KeyValuePair(Of String, String))
            For Each n As XmlNode In objOp.ChildNodes
                If TypeOf n Is XmlElement Then aParametri.Add(New KeyValuePair(Of String, String)(n.LocalName, n.InnerText))
            Next

            Dim sOdgovor As String
            Select Case sPot.ToLowerInvariant()
                Case "/tempconvert.asmx"
                    Dim sRezultat As String = TempConvert.Izvedi(sOperacija, aParametri)
                    sOdgovor = Ovojnica(sOperacija, Sub(w) w.WriteString(sRezultat))
                Case "/unit_get_xml.asmx"
                    Dim objRezultat As XmlElement = _objFlota.Izvedi(sOperacija, aParametri)
                    sOdgovor = Ovojnica(sOperacija, Sub(w) objRezultat.WriteTo(w))
                Case Else
                    Odgovori(k, 404, "text/plain; charset=utf-8", Encoding.UTF8.GetBytes("Ni storitve " & sPot & vbLf))
                    Return
            End Select
            Console.WriteLine(Date.Now.ToString("HH:mm:ss") & " " & sPot & " " & sOperacija)
            Odgovori(k, 200, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(sOdgovor))

        Catch ex As Exception
            Dim sKoda As String = "soap:Server"
            If TypeOf ex Is SoapNapaka Then sKoda = DirectCast(ex, SoapNapaka).Koda
            If TypeOf ex Is XmlException Then sKoda = "soap:Client"
            Console.WriteLine(Date.Now.ToString("HH:mm:ss") & " " & sPot & " " & sOperacija & " napaka: " & ex.Message)
            Try
                Odgovori(k, 500, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(Napaka(sKoda, ex.Message)))
            Catch ex2 As Exception
            End Try
        End Try
    End Sub

    Private Sub Odgovori(ByVal k As HttpListenerContext, ByVal nStatus As Integer, ByVal sTip As String, ByVal aVsebina() As Byte)
        k.Response.StatusCode = nStatus
        k.Response.ContentType = sTip
        k.Response.ContentLength64 = aVsebina.Length
        k.Response.OutputStream.Write(aVsebina, 0, aVsebina.Length)
        k.Response.OutputStream.Close()
    End Sub

    Private Function Pisalec(ByVal sb As StringBuilder) As XmlWriter
        Return XmlWriter.Create(New StringWriterUtf8(sb), New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
    End Function

    ''' <summary>soap:Envelope/soap:Body/OpResponse/OpResult, the result written by pisi.</summary>
    Private Function Ovojnica(ByVal sOperacija As String, ByVal pisi As Action(Of XmlWriter)) As String
        Dim sb As New StringBuilder()
        Using w As XmlWriter = Pisalec(sb)
            w.WriteStartDocument()
            w.WriteStartElement("soap", "Envelope", SoapNs)
            w.WriteStartElement("soap", "Body", SoapNs)
            w.WriteStartElement(sOperacija & "Response", ServiceNs)
            w.WriteStartElement(sOperacija & "Result", ServiceNs)
            pisi(w)
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
        End Using
        Return sb.ToString()
    End Function

    Private Function Napaka(ByVal sKoda As String, ByVal sBesedilo As String) As String
        Dim sb As New StringBuilder()
        Using w As XmlWriter = Pisalec(sb)
            w.WriteStartDocument()
            w.WriteStartElement("soap", "Envelope", SoapNs)
            w.WriteStartElement("soap", "Body", SoapNs)
            w.WriteStartElement("soap", "Fault", SoapNs)
            w.WriteElementString("faultcode", sKoda)
            w.WriteElementString("faultstring", sBesedilo)
            w.WriteEndElement()
            w.WriteEndElement()
            w.WriteEndElement()
        End Using
        Return sb.ToString()
    End Function

    ''' <summary>A StringWriter that declares UTF-8, the encoding the answer is sent in.</summary>
    Private Class StringWriterUtf8
        Inherits StringWriter

        Public Sub New(ByVal sb As StringBuilder)
            MyBase.New(sb)
        End Sub

        Public Overrides ReadOnly Property Encoding As Encoding
            Get
                Return New UTF8Encoding(False)
            End Get
        End Property
    End Class

End Module
