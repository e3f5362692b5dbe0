' Builds raw control strings for text-mode printers and sends them through
' PrinterRaw._SendStringToPrinter. _TiskOblika chooses an escape sequence for an OblikaTiska value
' from a table picked by the printer family found in the printer name. _PSAY sends a number of
' line breaks followed by text to the same printer.
Imports System

Module PrinterRawModul

    Function _TiskOblika(ByVal _sImeTiskalnika As String, ByVal _sKoda As OblikaTiska) As Boolean
        Dim zChrPrinterCode As String = ""
        ' The name is upper-cased so family matching ignores case, and this upper-cased name is
        ' also the one passed to _SendStringToPrinter.
        _sImeTiskalnika = _sImeTiskalnika.ToUpper
        ' Families are tested in order, so a name containing both "EPSON" and "IBM" uses this
        ' first table. A name matching neither leaves the code empty.
        If _sImeTiskalnika.Contains("EPSON") Or _sImeTiskalnika.Contains("FUJITSU") Then
            Select Case _sKoda
                Case OblikaTiska.VELIKE_ON
                    zChrPrinterCode = Chr(27) & "W1"
                Case OblikaTiska.VELIKE_OFF
                    zChrPrinterCode = Chr(27) & "W0"
                Case OblikaTiska.POUDARI_ON
                    zChrPrinterCode = Chr(27) & "G"
                Case OblikaTiska.POUDARI_OFF
                    zChrPrinterCode = Chr(27) & "H"
                Case OblikaTiska.POSEVNO_ON
                    zChrPrinterCode = Chr(27) & "4"
                Case OblikaTiska.POSEVNO_OFF
                    zChrPrinterCode = Chr(27) & "5"
                Case OblikaTiska.PODCRT_ON
                    zChrPrinterCode = Chr(27) & "-1"
                Case OblikaTiska.PODCRT_OFF
                    zChrPrinterCode = Chr(27) & "-0"

                Case OblikaTiska.ELITE_ON
                    zChrPrinterCode = Chr(27) & "M"
                Case OblikaTiska.ELITE_OFF
                    zChrPrinterCode = Chr(27) & "P"
                ' NORMAL joins this table's VELIKE_OFF and ELITE_OFF sequences into one string.
                Case OblikaTiska.NORMAL
                    zChrPrinterCode = Chr(27) & "W0" & Chr(27) & "P"

                Case OblikaTiska.CONDENS_ON
                    zChrPrinterCode = Chr(27) & Chr(15)
                Case OblikaTiska.CONDENS_OFF
                    zChrPrinterCode = Chr(18)
                ' Five sequences are chained, beginning with Chr(27) & "@" and ending with
                ' Chr(18), the same code this table uses for CONDENS_OFF.
                Case OblikaTiska.INICIALIZACIJA_TISKALNIKA
                    zChrPrinterCode = Chr(27) & "@" '(initialise printer)
                    zChrPrinterCode = zChrPrinterCode & Chr(27) & "t" & Chr(1)
                    zChrPrinterCode = zChrPrinterCode & Chr(27) & "x" & Chr(0)
                    zChrPrinterCode = zChrPrinterCode & Chr(27) & "P"
                    zChrPrinterCode = zChrPrinterCode & Chr(18)
            End Select

        ElseIf _sImeTiskalnika.Contains("IBM") Then
            ' This table has no cases for POSEVNO_ON, POSEVNO_OFF, NORMAL or
            ' INICIALIZACIJA_TISKALNIKA. Its ELITE_OFF sends Chr(18), the same code as
            ' CONDENS_OFF.
            Select Case _sKoda
                Case OblikaTiska.VELIKE_ON
                    zChrPrinterCode = Chr(27) & "W1"
                Case OblikaTiska.VELIKE_OFF
                    zChrPrinterCode = Chr(27) & "W0"
                Case OblikaTiska.POUDARI_ON
                    zChrPrinterCode = Chr(27) & "G"
                Case OblikaTiska.POUDARI_OFF
                    zChrPrinterCode = Chr(27) & "H"
                Case OblikaTiska.PODCRT_ON
                    zChrPrinterCode = Chr(27) & "-1"
                Case OblikaTiska.PODCRT_OFF
                    zChrPrinterCode = Chr(27) & "-0"
                Case OblikaTiska.ELITE_ON
                    zChrPrinterCode = Chr(27) & ":"
                Case OblikaTiska.ELITE_OFF
                    zChrPrinterCode = Chr(18)
                Case OblikaTiska.CONDENS_ON
                    zChrPrinterCode = Chr(15)
                Case OblikaTiska.CONDENS_OFF
                    zChrPrinterCode = Chr(18)
            End Select
        End If

        ' An empty code string, from an unknown printer or an unhandled value, is still sent, and
        ' the send result is returned unchanged.
        Return PrinterRaw._SendStringToPrinter(_sImeTiskalnika, zChrPrinterCode)

    End Function

    Function _PSAY(ByVal _sImeTiskalnika As String, ByVal _nStVrstic As Integer, ByVal _sNiz As String) As Boolean
        Dim zChrPrinterCode As String = ""

        ' Each count adds one vbCrLf before the text, so a count of 2 with "Total" sends two CR LF
        ' pairs and then "Total". A count of zero or less sends the text alone.
        For i = 1 To _nStVrstic
            zChrPrinterCode = zChrPrinterCode & vbCrLf
        Next
        zChrPrinterCode = zChrPrinterCode & _sNiz

        Return PrinterRaw._SendStringToPrinter(_sImeTiskalnika, zChrPrinterCode)

    End Function

    Public Enum OblikaTiska
        VELIKE_ON
        VELIKE_OFF
        POUDARI_ON
        POUDARI_OFF
        POSEVNO_ON
        POSEVNO_OFF
        PODCRT_ON
        PODCRT_OFF
        ELITE_ON
        ELITE_OFF
        NORMAL
        CONDENS_ON
        CONDENS_OFF
        INICIALIZACIJA_TISKALNIKA
    End Enum

End Module
