''' <summary>
''' A small browser form where a typed address loads into the embedded WebBrowser control, and two
''' buttons go back and reload the current page.
''' </summary>
Public Class WebBrowser11
    Public _objFrm As SifrantF4
    Private Sub WebBrowser11_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
    Public Sub ButtonGo_Click(sender As Object, e As System.EventArgs) Handles ButtonGo.Click
        Dim naslov As Uri = Nothing
        If Uri.TryCreate(TextBox1.Text, UriKind.Absolute, naslov) OrElse Uri.TryCreate("http://" & TextBox1.Text, UriKind.Absolute, naslov) Then
            WebBrowser1.Url = naslov
        End If
    End Sub
    Private Sub ButtonNazaj_Click(sender As Object, e As EventArgs) Handles ButtonNazaj.Click
        WebBrowser1.GoBack()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        WebBrowser1.Refresh()
    End Sub

End Class
