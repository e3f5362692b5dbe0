' Part of the stand-in for the TWAIN ActiveX control (see AxTwain.vb): writes images as a PDF file,
' one image per page, each page as large as its image at the image's resolution. The images go in
' as JPEG (DCTDecode) XObjects.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace AxTwainControlXTrial

    Friend Class PdfSlike

        Public Shared Sub Zapisi(ByVal fileName As String, ByVal aSlike() As Bitmap)
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                Dim aOdmiki As New List(Of Long)
                Dim nStrani As Integer = aSlike.Length

                Pisi(fs, "%PDF-1.4" & vbLf & "%" & ChrW(226) & ChrW(227) & ChrW(207) & ChrW(211) & vbLf)

                ' 1 catalog, 2 page tree, then per page: page, content stream, image.
                aOdmiki.Add(fs.Position)
                Pisi(fs, "1 0 obj" & vbLf & "<< /Type /Catalog /Pages 2 0 R >>" & vbLf & "endobj" & vbLf)

                Dim sKids As New StringBuilder()
                For i As Integer = 0 To nStrani - 1
                    sKids.Append(3 + 3 * i).Append(" 0 R ")
                Next
                aOdmiki.Add(fs.Position)
                Pisi(fs, "2 0 obj" & vbLf & "<< /Type /Pages /Kids [" & sKids.ToString().Trim() & "] /Count " & nStrani & " >>" & vbLf & "endobj" & vbLf)

                For i As Integer = 0 To nStrani - 1
                    Dim objSlika As Bitmap = aSlike(i)
                    Dim nStran As Integer = 3 + 3 * i
                    Dim nDpiX As Double = If(objSlika.HorizontalResolution > 0, objSlika.HorizontalResolution, 72)
                    Dim nDpiY As Double = If(objSlika.VerticalResolution > 0, objSlika.VerticalResolution, 72)
                    Dim sW As String = (objSlika.Width * 72 / nDpiX).ToString("0.##", CultureInfo.InvariantCulture)
                    Dim sH As String = (objSlika.Height * 72 / nDpiY).ToString("0.##", CultureInfo.InvariantCulture)

                    aOdmiki.Add(fs.Position)
                    Pisi(fs, nStran & " 0 obj" & vbLf & "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & sW & " " & sH & "] " & _
                         "/Resources << /XObject << /Im1 " & (nStran + 2) & " 0 R >> >> /Contents " & (nStran + 1) & " 0 R >>" & vbLf & "endobj" & vbLf)

                    Dim sVsebina As String = "q " & sW & " 0 0 " & sH & " 0 0 cm /Im1 Do Q" & vbLf
                    aOdmiki.Add(fs.Position)
                    Pisi(fs, (nStran + 1) & " 0 obj" & vbLf & "<< /Length " & sVsebina.Length & " >>" & vbLf & "stream" & vbLf & sVsebina & "endstream" & vbLf & "endobj" & vbLf)

                    Dim aJpeg() As Byte
                    Using ms As New MemoryStream()
                        objSlika.Save(ms, ImageFormat.Jpeg)
                        aJpeg = ms.ToArray()
                    End Using
                    aOdmiki.Add(fs.Position)
                    Pisi(fs, (nStran + 2) & " 0 obj" & vbLf & "<< /Type /XObject /Subtype /Image /Width " & objSlika.Width & " /Height " & objSlika.Height & _
                         " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & aJpeg.Length & " >>" & vbLf & "stream" & vbLf)
                    fs.Write(aJpeg, 0, aJpeg.Length)
                    Pisi(fs, vbLf & "endstream" & vbLf & "endobj" & vbLf)
                Next

                Dim nXref As Long = fs.Position
                Dim sXref As New StringBuilder()
                sXref.Append("xref" & vbLf & "0 " & (aOdmiki.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each n As Long In aOdmiki
                    sXref.Append(n.ToString("0000000000")).Append(" 00000 n " & vbLf)
                Next
                sXref.Append("trailer" & vbLf & "<< /Size " & (aOdmiki.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & nXref & vbLf & "%%EOF" & vbLf)
                Pisi(fs, sXref.ToString())
            End Using
        End Sub

        ' PDF syntax is written byte for byte (Latin-1).
        Private Shared Sub Pisi(ByVal fs As Stream, ByVal s As String)
            Dim a() As Byte = Encoding.GetEncoding(28591).GetBytes(s)
            fs.Write(a, 0, a.Length)
        End Sub
    End Class

End Namespace
