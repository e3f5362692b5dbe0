' Stand-in for ADOX (Microsoft ADO Ext. for DDL and Security), which is COM and absent here.
' Catalog.Create writes a zero-byte file under the name "Data Source=" gives in the connection
' string, not an Access database: the Jet engine that would make one does not run under Mono.
Namespace ADOX
    Public Class Catalog
        ''' <summary>
        ''' The connection that Create leaves open on the new file, until the caller closes it.
        ''' </summary>
        Public ActiveConnection As Connection

        Public Function Create(ByVal ConnectString As String) As Object
            For Each sDel As String In ConnectString.Split(";"c)
                Dim i As Integer = sDel.IndexOf("="c)
                If i > 0 AndAlso sDel.Substring(0, i).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Dim sPot As String = sDel.Substring(i + 1).Trim()
                    If Not System.IO.File.Exists(sPot) Then System.IO.File.WriteAllBytes(sPot, New Byte() {})
                    ActiveConnection = New Connection
                    Return sPot
                End If
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' The catalog's connection. The stand-in keeps no handle on the file it wrote, so Close has
    ''' nothing to release.
    ''' </summary>
    Public Class Connection
        Public Sub Close()
        End Sub
    End Class
End Namespace
