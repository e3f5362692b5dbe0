Imports System.IO
Imports System.Diagnostics

''' <summary>
''' The program started as a user starts it, with the company's command line, under the test's
''' X display; its windows are found and clicked with xdotool.
''' </summary>
Public Class ZagonProcesTests

    ''' <summary>
    ''' Runs xdotool with the given arguments and returns its trimmed output, reading all of
    ''' standard output before waiting for exit so a full output pipe cannot stall the child.
    ''' </summary>
    Private Shared Function Xdotool(ByVal _sArgumenti As String) As String
        Using _objProces As Process = Process.Start(New ProcessStartInfo("xdotool", _sArgumenti) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim _sIzhod As String = _objProces.StandardOutput.ReadToEnd()
            _objProces.WaitForExit()
            Return _sIzhod.Trim()
        End Using
    End Function

    ''' <summary>
    ''' Polls for a visible window whose name matches the pattern, up to 120 tries 250 ms apart
    ''' (about 30 seconds), and returns the first id from xdotool's newline-separated list, or "" on
    ''' timeout.
    ''' </summary>
    Private Shared Function CakajNaOkno(ByVal _sIme As String) As String
        For _i As Integer = 1 To 120
            Dim _sOkna As String = Xdotool("search --onlyvisible --name """ & _sIme & """")
            If _sOkna <> "" Then Return _sOkna.Split(ControlChars.Lf)(0)
            Threading.Thread.Sleep(250)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub Zagon_ZUkaznoVrstico_PokazeSporociloInOdpreGlavnoOkno()
        Dim _sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CynoTia.exe")
        Dim _sUkaz As String = "Firma|" & Baza._sStreznik & ";Database=CYNOTIA|" & Baza._sStreznik & ";Database=CYNOTIADIC|" & Baza._sStreznik & ";Database=CYNOTIAIZP"
        ' Both the exe path and the whole command line are quoted, so spaces and semicolons reach
        ' the program as exactly one argument.
        Using _objProgram As Process = Process.Start(New ProcessStartInfo("mono", """" & _sExe & """ """ & _sUkaz & """") With {.UseShellExecute = False})
            Try
                Dim _sOK As String = CakajNaOkno("^OK$")
                Assert.NotEqual("", _sOK)
                ' Clicks inside the OK window at 10,10 to dismiss it; the main window is only
                ' looked for after that.
                Xdotool("mousemove --window " & _sOK & " 10 10 click 1")
                ' xdotool treats the name as a regex, so dots are escaped: a server "a.b" gives
                ' "^Firma;a\.b;Database=CYNOTIA$", the first two pipe parts joined by a semicolon.
                Assert.NotEqual("", CakajNaOkno("^Firma;" & Baza._sStreznik.Replace(".", "\.") & ";Database=CYNOTIA$"))
            Finally
                ' Kill sits in Finally so the program stops even when an assertion fails or a
                ' window never appears.
                _objProgram.Kill()
            End Try
        End Using
    End Sub
End Class
