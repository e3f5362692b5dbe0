' Handles mouse-down on the form's HiText controls: a right click stores the clicked control in
' _objHitextTmp and opens its context menu through DokumentiModul.
Partial Public Class Dokumenti
    Inherits System.Windows.Forms.Form



#Region "FUNKCIJE"

    Public Sub _MojHiText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim iRetVal As Integer = 0
        Dim objHiText As HiText

        Try
            ' The name is read late-bound, so a sender without a name member throws, and the Catch
            ' logs it.
            If sender.name = "HiText" Then
                objHiText = sender
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    _objHitextTmp = sender

                    DokumentiModul._ContextMenuHiTextDokumenti(objHiText, Me)
                End If
            End If
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message + "/" + ex.ToString, False)
        Finally
            objHiText = Nothing
        End Try
    End Sub

#End Region

End Class
