' Stand-in for the java.io classes of the J# runtime (vjslib), which can't be had for .NET 4.8 or
' Mono. Instead the files and streams the callers use (File, FileInputStream, FileOutputStream and
' their bases InputStream and OutputStream) are thin wrappers over System.IO, with Java's
' signed-byte buffers and its -1 at the end of a stream.
Namespace java.io

    ''' <summary>A stream to read bytes from.</summary>
    Public MustInherit Class InputStream
        ''' <summary>The .NET stream read from; Nothing after close.</summary>
        Friend Tok As System.IO.Stream

        ''' <summary>Reads up to b.Length bytes into b; the number read, or -1 at the end of the stream.</summary>
        Public Overridable Function read(ByVal b() As SByte) As Integer
            If b.Length = 0 Then Return 0
            Dim a(b.Length - 1) As Byte
            Dim n As Integer = Tok.Read(a, 0, a.Length)
            If n <= 0 Then Return -1
            Buffer.BlockCopy(a, 0, b, 0, n)
            Return n
        End Function

        Public Overridable Sub close()
            If Tok IsNot Nothing Then Tok.Dispose()
            Tok = Nothing
        End Sub
    End Class

    ''' <summary>A stream to write bytes to.</summary>
    Public MustInherit Class OutputStream
        ''' <summary>The .NET stream written to; Nothing after close.</summary>
        Friend Tok As System.IO.Stream

        ''' <summary>Writes len bytes of b starting at off.</summary>
        Public Overridable Sub write(ByVal b() As SByte, ByVal off As Integer, ByVal len As Integer)
            Dim a(len - 1) As Byte
            Buffer.BlockCopy(b, off, a, 0, len)
            Tok.Write(a, 0, len)
        End Sub

        Public Overridable Sub close()
            If Tok IsNot Nothing Then Tok.Dispose()
            Tok = Nothing
        End Sub
    End Class

    Public Class FileInputStream
        Inherits InputStream

        Public Sub New(ByVal name As String)
            Tok = New System.IO.FileStream(name, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        End Sub

        Public Sub New(ByVal file As File)
            Me.New(file.Path)
        End Sub
    End Class

    Public Class FileOutputStream
        Inherits OutputStream

        Public Sub New(ByVal name As String)
            Me.New(name, False)
        End Sub

        ''' <summary>With append True, writing continues at the end of an existing file.</summary>
        Public Sub New(ByVal name As String, ByVal append As Boolean)
            Tok = New System.IO.FileStream(name, If(append, System.IO.FileMode.Append, System.IO.FileMode.Create), System.IO.FileAccess.Write)
        End Sub

        Public Sub New(ByVal file As File)
            Me.New(file.Path, False)
        End Sub
    End Class

    ''' <summary>A path name of a file.</summary>
    Public Class File
        Friend ReadOnly Path As String

        Public Sub New(ByVal pathname As String)
            Path = pathname
        End Sub

        ''' <summary>The last part of the path: the file's own name.</summary>
        Public Function getName() As String
            Return System.IO.Path.GetFileName(Path)
        End Function

        ''' <summary>Deletes the file (or empty folder); False when there was nothing to delete or it failed.</summary>
        Public Function delete() As Boolean
            Try
                If System.IO.File.Exists(Path) Then
                    System.IO.File.Delete(Path)
                    Return True
                ElseIf System.IO.Directory.Exists(Path) Then
                    System.IO.Directory.Delete(Path)
                    Return True
                End If
            Catch ex As System.IO.IOException
            Catch ex As UnauthorizedAccessException
            End Try
            Return False
        End Function

        ''' <summary>Whether a file or folder of this path is there.</summary>
        Public Function exists() As Boolean
            Return System.IO.File.Exists(Path) OrElse System.IO.Directory.Exists(Path)
        End Function

        ''' <summary>Moves the file to dest's path; False when that fails.</summary>
        Public Function renameTo(ByVal dest As File) As Boolean
            Try
                System.IO.File.Move(Path, dest.Path)
                Return True
            Catch ex As System.IO.IOException
            Catch ex As UnauthorizedAccessException
            End Try
            Return False
        End Function

        ''' <summary>Creates a new empty file in the temp folder named prefix + a unique part + suffix (".tmp" when suffix is Nothing).</summary>
        Public Shared Function createTempFile(ByVal prefix As String, ByVal suffix As String) As File
            If suffix Is Nothing Then suffix = ".tmp"
            Do
                Dim sPot As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), prefix & Guid.NewGuid().ToString("N").Substring(0, 12) & suffix)
                Try
                    Using fs As New System.IO.FileStream(sPot, System.IO.FileMode.CreateNew)
                    End Using
                    Return New File(sPot)
                Catch ex As System.IO.IOException When System.IO.File.Exists(sPot)
                End Try
            Loop
        End Function
    End Class

End Namespace
