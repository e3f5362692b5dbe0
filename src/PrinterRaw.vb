Imports System.IO
Imports System.Text

''' <summary>
''' Sends raw text (printer control codes included) to a printer. Here printers are reached
''' through CUPS: the text goes to the printer's queue with "lp -d printer" when an lp command is
''' on the path; without one it is added to the file PRINTER.prn in the temp folder. A printer's
''' name is the same in any case, as on Windows and in CUPS (the style codes of PrinterRawModul go
''' to the upper-cased name), so the file has the name in upper case.
''' </summary>
Public Class PrinterRaw

    ''' <summary>
    ''' Sends _sNiz, as bytes of code page 1250, to the printer _sImeTiskalnika. True when the
    ''' printer (or the file) took it.
    ''' </summary>
    Public Shared Function _SendStringToPrinter(ByVal _sImeTiskalnika As String, ByVal _sNiz As String) As Boolean
        Dim _aBajti As Byte() = Encoding.GetEncoding(1250).GetBytes(_sNiz)
        Try
            Dim _sLp As String = _PotDoUkaza("lp")
            If _sLp <> "" Then
                Dim _objInfo As New ProcessStartInfo(_sLp, "-d """ & _sImeTiskalnika & """")
                _objInfo.UseShellExecute = False
                _objInfo.RedirectStandardInput = True
                Using _objLp As Process = Process.Start(_objInfo)
                    _objLp.StandardInput.BaseStream.Write(_aBajti, 0, _aBajti.Length)
                    _objLp.StandardInput.Close()
                    _objLp.WaitForExit()
                    Return _objLp.ExitCode = 0
                End Using
            End If
            Using _objDatoteka As New FileStream(Path.Combine(Path.GetTempPath, _sImeTiskalnika.ToUpperInvariant & ".prn"), FileMode.Append, FileAccess.Write)
                _objDatoteka.Write(_aBajti, 0, _aBajti.Length)
            End Using
            Return True
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & " / " & ex.ToString, False)
            Return False
        End Try
    End Function

    ''' <summary>The full path of a command on the PATH, or "".</summary>
    Private Shared Function _PotDoUkaza(ByVal _sUkaz As String) As String
        For Each _sMapa As String In Split(Environment.GetEnvironmentVariable("PATH") & "", Path.PathSeparator)
            If _sMapa <> "" AndAlso File.Exists(Path.Combine(_sMapa, _sUkaz)) Then Return Path.Combine(_sMapa, _sUkaz)
        Next
        Return ""
    End Function

End Class
