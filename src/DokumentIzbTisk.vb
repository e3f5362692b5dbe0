''' <summary>
''' Dialog that asks how to print a document. The caller learns the choice from Tag after the form
''' hides: 1 for print, 0 for cancel, 2 for preview. On load it lists the installed printers,
''' preselects PrintDialog1's printer and sets the copy count from _VARGLOB values. Set
''' _sTabelaGlava and _sObrenota before the form first loads, since only Load reads them.
''' </summary>
Public Class DokumentIzbTisk

    Public _sTabelaGlava As String = ""
    Public _sObrenota As String = ""
    Private Sub _objTiskaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objTiskaj.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Tag = 1
        Me.Hide()
    End Sub

    Private Sub _objPrekini_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objPrekini.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Tag = 0
        Me.Hide()
    End Sub

    Private Sub _objPredogled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objPredogled.Click
        ' DialogResult is left unchanged here, so only Tag marks a preview.
        Me.Tag = 2
        Me.Hide()
    End Sub
   

    Private Sub DokumentIzbTisk_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ImageToCompatible As Bitmap = My.Resources.Prekini_16x16

        ImageToCompatible.MakeTransparent(Color.Magenta)

        Me._objPrekini.Image = ImageToCompatible
        ImageToCompatible = Nothing

        For I As Integer = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1

            Me._objPrintersCB.Items.Add(System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(I))

        Next

        Me._objPrintersCB.Text = Me.PrintDialog1.PrinterSettings.PrinterName

        ' A zero result keeps the copy count already in NumericUpDown1.
        If _VARGLOB("STKOPI", "N", Nothing, False, Nothing) <> 0 Then Me.NumericUpDown1.Value = _VARGLOB("STKOPI", "N", Nothing, False, Nothing)

        ' When the PAMI flag is true this overrides the STKOPI count, e.g. table DOBAVNICA with
        ' _sObrenota "60" gives 4 copies.
        If _VARGLOB("PAMI", "L", Nothing, False, Nothing) = True Then
            If Me._sTabelaGlava = "DOBAVNICA" And (Me._sObrenota = "10" Or Me._sObrenota = "60") Then
                Me.NumericUpDown1.Value = 4
            End If
        End If

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objPrintersCB.SelectedIndexChanged
        ' Keeps PrintDialog1's printer in step with the printer picked in the combo box.
        Me.PrintDialog1.PrinterSettings.PrinterName = Me._objPrintersCB.Text

    End Sub
End Class
