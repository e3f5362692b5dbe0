Imports System.IO

''' <summary>
''' Lovilec napak: writes errors and changes, with date and time, to a log beside the program.
''' </summary>
Module HLovilecNapak
    Public _sDatotekaLoga As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "HisLog.txt")

    ''' <summary>
    ''' Appends the text to the log; with _bPokazi True the user is also told through _MojMsg.
    ''' </summary>
    Public Sub _HisLog(ByVal _sBesedilo As String, Optional ByVal _bPokazi As Boolean = True)
        _Zapisi("NAPAKA", _sBesedilo)
        If _bPokazi Then
            mDic._MojMsg(_sBesedilo, "NAPAKA!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
        End If
    End Sub

    ''' <summary>
    ''' Appends a change the program made (a file written, a record changed) to the log.
    ''' </summary>
    Public Sub _HisLogiranjeSpremb(ByVal _sBesedilo As String)
        _Zapisi("SPREMEMBA", _sBesedilo)
    End Sub

    Private Sub _Zapisi(ByVal _sVrsta As String, ByVal _sBesedilo As String)
        Try
            File.AppendAllText(_sDatotekaLoga, Now.ToString("dd.MM.yyyy HH:mm:ss") & " " & _sVrsta & " " & AppVars._gsUporabnik & ": " & _sBesedilo & vbCrLf)
        Catch
            ' A log that can't be written must not stop the program.
        End Try
    End Sub
End Module
