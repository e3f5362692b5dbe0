''' <summary>
''' One logo of a Word or OpenOffice export: the LOGOTIPI picture name (also the file name it is
''' saved under in the current folder), its place and size in points, and its page. The RTF
''' exports collect them while writing the rows; the pictures are placed once the document is open.
''' </summary>
Public Class _cLogoTipi
    Public _sPotDoLogotipa As String
    Public _xCurrent As Single
    Public _yCurrent As Single
    Public _nWidth As Single
    Public _nHeight As Single
    Public _nStran As Integer
End Class
