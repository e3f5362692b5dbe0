' Stand-in for Microsoft Outlook, reached through CreateObject("Outlook.Application").
' There is no Outlook (and no COM) here: the mail store is a plain folder of mail files. Each
' subfolder is a mail folder (MAPIFolder), each *.eml file in it is one mail (MailItem, its
' EntryID the file name without extension), read as "Header: value" lines up to the first empty
' line (From, To, Subject, Date), then the body. Delete removes the file. The store's folder is
' the environment variable POSTA_MAPA, else the folder "Posta" in the user's profile folder.
' Written from the calls in EPostaInbox.vb (Application, MAPIFolder.Items, MailItem.EntryID and
' Delete), with the way from the application to its folders (GetNamespace("MAPI").Folders,
' MAPIFolder.Name/Folders) and the fields a mail list shows.

Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Namespace Global.Microsoft.Office.Interop.Outlook

    <ProgId("Outlook.Application")>
    Public Class Application
        ''' <summary>The mail store (only "MAPI").</summary>
        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Dim _sPot As String = Environment.GetEnvironmentVariable("POSTA_MAPA")
            If String.IsNullOrEmpty(_sPot) Then _sPot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Posta")
            Return New [NameSpace](_sPot)
        End Function
    End Class

    Public Class [NameSpace]
        Private ReadOnly _sPot As String

        Friend Sub New(ByVal _sMapa As String)
            _sPot = _sMapa
        End Sub

        ''' <summary>The top folders of the store.</summary>
        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(_sPot)
            End Get
        End Property
    End Class

    Public Class Folders
        Implements IEnumerable
        Private ReadOnly _lMape As New List(Of MAPIFolder)

        Friend Sub New(ByVal _sPot As String)
            If Not Directory.Exists(_sPot) Then Return
            Dim _aMape As String() = Directory.GetDirectories(_sPot)
            Array.Sort(_aMape, StringComparer.OrdinalIgnoreCase)
            For Each _sMapa As String In _aMape
                _lMape.Add(New MAPIFolder(_sMapa))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _lMape.Count
            End Get
        End Property

        ''' <summary>A folder by its name or by its 1-based number.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As MAPIFolder
            Get
                If TypeOf Index Is String Then
                    For Each _objMapa As MAPIFolder In _lMape
                        If String.Equals(_objMapa.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return _objMapa
                    Next
                    Return Nothing
                End If
                Return _lMape(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _lMape.GetEnumerator
        End Function
    End Class

    Public Class MAPIFolder
        Private ReadOnly _sPot As String

        Friend Sub New(ByVal _sMapa As String)
            _sPot = _sMapa
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(_sPot)
            End Get
        End Property

        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(_sPot)
            End Get
        End Property

        ''' <summary>The mails of the folder as they are now on disk.</summary>
        Public ReadOnly Property Items As Items
            Get
                Return New Items(_sPot)
            End Get
        End Property
    End Class

    Public Class Items
        Implements IEnumerable
        Private ReadOnly _lPosta As New List(Of MailItem)

        Friend Sub New(ByVal _sPot As String)
            Dim _aDatoteke As String() = Directory.GetFiles(_sPot, "*.eml")
            Array.Sort(_aDatoteke, StringComparer.OrdinalIgnoreCase)
            For Each _sDatoteka As String In _aDatoteke
                _lPosta.Add(New MailItem(_sDatoteka))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _lPosta.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As MailItem
            Get
                Return _lPosta(Index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _lPosta.GetEnumerator
        End Function
    End Class

    Public Class MailItem
        Private ReadOnly _sDatoteka As String
        Private ReadOnly _dGlava As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _sTelo As String = ""

        Friend Sub New(ByVal _sPot As String)
            _sDatoteka = _sPot
            Dim _aVrstice As String() = File.ReadAllLines(_sPot, Encoding.UTF8)
            Dim _i As Integer = 0
            Do While _i < _aVrstice.Length AndAlso _aVrstice(_i) <> ""
                Dim _nDvopicje As Integer = _aVrstice(_i).IndexOf(":"c)
                If _nDvopicje > 0 Then _dGlava(_aVrstice(_i).Substring(0, _nDvopicje).Trim) = _aVrstice(_i).Substring(_nDvopicje + 1).Trim
                _i += 1
            Loop
            If _i < _aVrstice.Length Then _sTelo = String.Join(vbCrLf, _aVrstice, _i + 1, _aVrstice.Length - _i - 1)
        End Sub

        Private Function _Glava(ByVal _sIme As String) As String
            Return If(_dGlava.ContainsKey(_sIme), _dGlava(_sIme), "")
        End Function

        Public ReadOnly Property EntryID As String
            Get
                Return Path.GetFileNameWithoutExtension(_sDatoteka)
            End Get
        End Property

        Public ReadOnly Property SenderName As String
            Get
                Return _Glava("From")
            End Get
        End Property

        Public ReadOnly Property [To] As String
            Get
                Return _Glava("To")
            End Get
        End Property

        Public ReadOnly Property Subject As String
            Get
                Return _Glava("Subject")
            End Get
        End Property

        ''' <summary>The Date header; the file's time when it has none or it can't be read.</summary>
        Public ReadOnly Property ReceivedTime As Date
            Get
                Dim _dDatum As DateTimeOffset
                If DateTimeOffset.TryParse(_Glava("Date"), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, _dDatum) Then Return _dDatum.LocalDateTime
                Return File.GetLastWriteTime(_sDatoteka)
            End Get
        End Property

        Public ReadOnly Property Body As String
            Get
                Return _sTelo
            End Get
        End Property

        Public Sub Delete()
            File.Delete(_sDatoteka)
        End Sub
    End Class

End Namespace
