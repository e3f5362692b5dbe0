''' <summary>
''' The POS printer side of the program. _sStevilka holds the number of the document last built for
''' it: the instalment and receipt forms (SplosnaRTF, OBROKIPLAC*, PREJEMEK) build the number from
''' the entered sequence and read the document through it.
''' </summary>
Public Class IxderoPosPrinter
    Public Shared _sStevilka As String = ""
End Class
