' Stand-in for the TempConvert web service (see Program.vb): the temperature conversions are
' computed, and the foreign per-diem operation TujeDnevnice answers from this stand-in's own small
' table below (sample figures of the stand-in, not an official list).
Imports System.Collections.Generic
Imports System.Globalization

Module TempConvert

    ''' <summary>Country code, country name, per diem per day, currency.</summary>
    Private ReadOnly _aDnevnice As (Sifra As String, Naziv As String, Znesek As Decimal, Valuta As String)() = {
        ("AT", "AVSTRIJA", 50D, "EUR"),
        ("BE", "BELGIJA", 56D, "EUR"),
        ("CH", "ŠVICA", 75D, "CHF"),
        ("DE", "NEMČIJA", 55D, "EUR"),
        ("FR", "FRANCIJA", 60D, "EUR"),
        ("GB", "VELIKA BRITANIJA", 62D, "GBP"),
        ("HR", "HRVAŠKA", 40D, "EUR"),
        ("HU", "MADŽARSKA", 45D, "EUR"),
        ("IT", "ITALIJA", 53D, "EUR"),
        ("RS", "SRBIJA", 40D, "EUR"),
        ("US", "ZDA", 70D, "USD")}

    Public Function Izvedi(ByVal sOperacija As String, ByVal aParametri As List(Of KeyValuePair(Of String, String))) As String
        Select Case sOperacija
            Case "FahrenheitToCelsius"
                Return ((Stevilo(Parameter(aParametri, "Fahrenheit")) - 32) * 5 / 9).ToString(CultureInfo.InvariantCulture)
            Case "CelsiusToFahrenheit"
                Return (Stevilo(Parameter(aParametri, "Celsius")) * 9 / 5 + 32).ToString(CultureInfo.InvariantCulture)
            Case "TujeDnevnice"
                ' The proxy sends the country in an element that kept the name Fahrenheit.
                Dim sDrzava As String = Parameter(aParametri, "Fahrenheit").Trim().ToUpperInvariant()
                For Each d In _aDnevnice
                    If d.Sifra = sDrzava OrElse d.Naziv = sDrzava Then
                        Return d.Znesek.ToString("0.00", CultureInfo.InvariantCulture) & " " & d.Valuta
                    End If
                Next
                Throw New Program.SoapNapaka("soap:Client", "Za državo '" & sDrzava & "' ni dnevnice.")
            Case Else
                Throw New Program.SoapNapaka("soap:Client", "TempConvert nima operacije " & sOperacija & ".")
        End Select
    End Function

    Private Function Parameter(ByVal aParametri As List(Of KeyValuePair(Of String, String)), ByVal sIme As String) As String
        For Each p In aParametri
            If p.Key = sIme Then Return p.Value
        Next
        Return ""
    End Function

    ''' <summary>A number written with a decimal point or a decimal comma.</summary>
    Private Function Stevilo(ByVal s As String) As Double
        Dim n As Double
        If Double.TryParse(s.Trim().Replace(","c, "."c), NumberStyles.Float, CultureInfo.InvariantCulture, n) Then Return n
        Throw New Program.SoapNapaka("soap:Client", "'" & s & "' ni število.")
    End Function

End Module
