Public Class WebBrowser11
    Public _objFrm As SifrantF4
    Private Sub WebBrowser11_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
    Public Sub ButtonGo_Click(sender As Object, e As System.EventArgs) Handles ButtonGo.Click
        WebBrowser1.Url = New Uri(TextBox1.Text)
    End Sub
    Private Sub ButtonNazaj_Click(sender As Object, e As EventArgs) Handles ButtonNazaj.Click
        WebBrowser1.GoBack()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        WebBrowser1.Refresh()
    End Sub

End Class
