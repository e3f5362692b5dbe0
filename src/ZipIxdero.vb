' Provides ZIP helpers built on the java.util.zip and java.io classes: extracting an archive into
' a folder, creating an archive from a list of files, and adding files to an existing archive.
' Uncompress checks each entry name with JeZnotrajMape before writing anything for it. Compress
' stores every file under its bare file name. CompressAddFilesToExistingZip moves the old archive
' to a temporary file, copies across the entries that are not being replaced, then appends the new
' files. Uncompress and Compress rethrow any failure as a plain Exception that carries only the
' message.
Imports java.util.zip.ZipEntry
Imports java.util.zip.ZipInputStream
Imports java.io.FileInputStream
Imports java.util.zip.ZipOutputStream
Imports java.io.File
Imports java.io.FileOutputStream

Module ZipIxdero
    ''' <summary>
    ''' strLocation is joined directly to each entry name, so it must end with a separator. With
    ''' "C:\out\" and entry "a/b.txt" the file goes to "C:/out/a/b.txt". The function returns True
    ''' whenever it finishes; failures surface only as exceptions.
    ''' </summary>
    Public Function Uncompress(ByVal strZipFileName As String, ByVal strLocation As String) As Boolean
        Try
            Dim objFileInputStream As New FileInputStream(strZipFileName)
            Dim objZipInputStream As New ZipInputStream(objFileInputStream)

            Dim objFileOutputStream As FileOutputStream
            Dim intCount As Integer
            Dim bIsSuccessful As Boolean = True
            ' A VB array bound of 1024 gives a 1025-element buffer.
            Dim objBuffer(1024) As SByte
            Dim objZipEntry As ZipEntry

            Do
                objZipEntry = objZipInputStream.getNextEntry
                If objZipEntry Is Nothing Then
                    Exit Do
                Else
                    ' The check runs before any folder or file for the entry is created. A
                    ' rejected entry stops the whole extraction, and files written before it stay
                    ' on disk.
                    If Not JeZnotrajMape(strLocation, objZipEntry.getName) Then
                        Throw New System.IO.IOException("Zip entry is outside of the target folder: " & objZipEntry.getName)
                    End If
                    If objZipEntry.isDirectory = True Then
                        If My.Computer.FileSystem.DirectoryExists(strLocation & objZipEntry.getName) = False Then
                            My.Computer.FileSystem.CreateDirectory(strLocation & objZipEntry.getName)
                        End If
                    Else

                        ' A file in a subfolder gets its folder here, as an archive need not hold an
                        ' entry for the folder itself.
                        My.Computer.FileSystem.CreateDirectory(System.IO.Path.GetDirectoryName(strLocation.Replace("\", "/") & objZipEntry.getName))
                        objFileOutputStream = New java.io.FileOutputStream(strLocation.Replace("\", "/") & objZipEntry.getName)

                        Do While True
                            ' read returns data from the current entry only and returns -1 at that
                            ' entry's end, which ends this inner loop.
                            intCount = objZipInputStream.read(objBuffer)
                            If intCount < 0 Then Exit Do
                            objFileOutputStream.write(objBuffer, 0, intCount)
                        Loop

                        objFileOutputStream.close()
                    End If
                End If
            Loop

            objZipInputStream.close()
            objFileInputStream.close()
            Return bIsSuccessful

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    Private Function JeZnotrajMape(ByVal strLocation As String, ByVal strName As String) As Boolean
        Dim strLoc As String = If(strLocation, "")
        ' Appending "_" and taking the directory name yields the folder that the location string
        ' names up to its last separator. "C:\out\" gives "C:\out", and a null location is treated
        ' as the current directory.
        Dim strBase As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(strLoc & "_"))
        ' The trailing separator stops a base of "C:\out" from accepting a target such as
        ' "C:\outside\x".
        strBase = strBase.TrimEnd(System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
        Dim strTarget As String = System.IO.Path.GetFullPath(strLoc & strName)
        ' GetFullPath resolves ".." segments. "C:\out\" plus "../x" becomes "C:\x", which does not
        ' start with "C:\out\", so the entry is refused. The comparison ignores case.
        Return strTarget.StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
    End Function


    Public Function Compress(ByVal strFileNames() As String, _
      ByVal strZipFileName As String) As Boolean
        Try
            Dim bIsSuccessful As Boolean = False

            ' The False argument means an existing file at this path is overwritten, not appended
            ' to.
            Dim objFileOutputStream As New _
              FileOutputStream(strZipFileName, False)
            Dim objZipOutputStream As New _
              ZipOutputStream(objFileOutputStream)

            Dim objFileInputStream As FileInputStream

            Dim objZipEntry As ZipEntry

            For Each strFileName As String In strFileNames

                objFileInputStream = New FileInputStream(strFileName)

                ' The entry name is the text after the last "\" or "/", or the whole string if
                ' there is neither. Two inputs with the same file name from different folders give
                ' the same entry name, and ZipOutputStream rejects the duplicate with an
                ' exception.
                objZipEntry = New _
                  ZipEntry(strFileName.Substring(strFileName.LastIndexOfAny({"\"c, "/"c}) + 1))

                objZipOutputStream.putNextEntry(objZipEntry)

                Dim objBuffer(1024) As SByte, intCount As Integer

                Do While True
                    intCount = objFileInputStream.read(objBuffer)

                    If intCount < 0 Then Exit Do

                    objZipOutputStream.write(objBuffer, 0, intCount)
                Loop

                objZipOutputStream.closeEntry()

                objFileInputStream.close()
            Next

            objZipOutputStream.close()
            objFileOutputStream.close()

            ' This is reached only after every file has been written and both streams closed.
            bIsSuccessful = True

            Return bIsSuccessful


        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    Public Sub CompressAddFilesToExistingZip(ByVal _objFiles() As java.io.File, ByVal _objZipFile As java.io.File)

        Dim buf() As SByte = New SByte(1024) {}
        Dim len As Integer

        Dim blRenamed As Boolean
        Dim blnAddEntry As Boolean

        Dim ftmp As File
        Dim zipIn As ZipInputStream = Nothing
        Dim zipOut As ZipOutputStream = Nothing
        Dim zipEntry As ZipEntry = Nothing
        Dim objFile As File
        Dim i As Integer

        ' The temp file is created only to reserve a unique name and is deleted at once, so
        ' renameTo can move the archive to that path.
        ftmp = File.createTempFile(_objZipFile.getName(), "")
        ftmp.delete()

        blRenamed = _objZipFile.renameTo(ftmp)
        ' If the rename fails because there is no archive yet, zipIn and zipEntry stay Nothing. The
        ' copy loop is skipped and the output holds only the new files. An archive that is there
        ' but could not be moved is left as it is.
        If blRenamed = False Then
            If _objZipFile.exists() Then Throw New System.IO.IOException(_objZipFile.getName())
        Else
            zipIn = New ZipInputStream(New FileInputStream(ftmp))

            zipEntry = zipIn.getNextEntry
        End If
        ' The output is written at the original archive path, which the rename has just freed.
        zipOut = New ZipOutputStream(New FileOutputStream(_objZipFile))

        Do While Not zipEntry Is Nothing

            Dim name As String
            name = zipEntry.getName

            blnAddEntry = True
            For Each objFile In _objFiles

                ' An old entry is dropped when its name equals a new file's bare name, so the new
                ' file replaces it. The match is case-sensitive, and an entry such as "dir/a.txt"
                ' never equals "a.txt".
                If objFile.getName.Equals(name) = True Then
                    blnAddEntry = False
                    Exit For
                End If

            Next

            If blnAddEntry = True Then

                ' Only the name is carried over, and the copied data is compressed again. Each
                ' copied entry is closed by the next putNextEntry or by zipOut.close.
                zipOut.putNextEntry(New ZipEntry(name))

                Do While True
                    len = zipIn.read(buf)
                    If len < 0 Then Exit Do
                    zipOut.write(buf, 0, len)
                Loop
            End If

            ' For a skipped entry, getNextEntry moves past its unread data.
            zipEntry = zipIn.getNextEntry
        Loop

        If zipIn Is Nothing = False Then
            zipIn.close()
        End If

        ' New files are appended after the kept entries, in array order. Nothing elements are
        ' skipped.
        For i = 0 To _objFiles.Length - 1
            If _objFiles(i) Is Nothing = False Then

                Dim in3 As New FileInputStream(_objFiles(i))
                zipOut.putNextEntry(New ZipEntry(_objFiles(i).getName))

                Do While True
                    len = in3.read(buf)

                    If len < 0 Then Exit Do
                    zipOut.write(buf, 0, len)
                Loop
                zipOut.closeEntry()
                in3.close()
            End If
        Next
        zipOut.close()
        ' The temp copy is deleted only after the output is closed. If anything throws earlier,
        ' the old archive remains at the temp path.
        ftmp.delete()

    End Sub


End Module
