Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Ok, lets find out if we got any TWAIN devices
        Dim lCount As Long
        Dim lCtr As Long

        ' Get the device count
        lCount = AxTwain1.DeviceCount

        If lCount > 0 Then
            ' If there are devices, add them to the combobox
            ' and select the first one

            cboSelect.Items.Clear()

            For lCtr = 1 To lCount

                ' DeviceName is zero-based while the counter runs from 1, and the combo order is
                ' what CurrentDevice relies on.
                cboSelect.Items.Add(AxTwain1.DeviceName(lCtr - 1))

            Next lCtr
            cboSelect.SelectedIndex = 0
        Else
            ' If no devices are found, disable the controls
            ' which make no sense when no device is connected

            cboSelect.Items.Add("No TWAIN devices found")
            cboSelect.SelectedIndex = 0

            chkUseInt.Enabled = False

        End If

        ' Populate the pixel type combo

        cboPixType.Items.Clear()

        ' The order of these items must match the device's pixel type numbering, because the
        ' selected index is passed straight to PixelType and PixelType is read back as the index.
        cboPixType.Items.Add("Black/White")
        cboPixType.Items.Add("Greyscale")
        cboPixType.Items.Add("RGB Colour")

        cboPixType.SelectedIndex = 2

        ' Populate the File Extension combo

        cboFileExt.Items.Clear()

        cboFileExt.Items.Add(".jpg")
        cboFileExt.Items.Add(".bmp")
        cboFileExt.Items.Add(".tif")

        cboFileExt.Items.Add(".pdf")

        cboFileExt.SelectedIndex = 3
    End Sub

    Private Sub cmdAcquire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAcquire.Click

        With AxTwain1

            ' This assumes the combo index equals the device index. With no devices, index 0 is
            ' the placeholder entry.
            .CurrentDevice = cboSelect.SelectedIndex

            If .Connected Then

                ' If the user selected to use the device's interface,
                ' display it otherwise hide it

                If chkUseInt.Checked = True Then

                    ' The pixel type, resolution and margins below apply only when the device
                    ' interface is not used.
                    .UseInterface = True

                Else

                    ' Get the pixel type selected by the user

                    .PixelType = cboPixType.SelectedIndex

                    ' Set the resolution

                    If IsNumeric(txtRes.Text) Then .Resolution = CDbl(txtRes.Text)

                    ' These settings represent a rectangular window
                    ' layout (canvas) in which the image will be
                    ' boxed and acquired.

                    If IsNumeric(txtTop.Text) Then .ImageTop = CDbl(txtTop.Text)
                    If IsNumeric(txtLeft.Text) Then .ImageLeft = CDbl(txtLeft.Text)
                    If IsNumeric(txtRight.Text) Then .ImageRight = CDbl(txtRight.Text)
                    If IsNumeric(txtBtm.Text) Then .ImageBottom = CDbl(txtBtm.Text)

                    ' OFF the device interface
                    .UseInterface = False

                End If

                ' INITIATE the image acquisition!

                .Acquire()

                ' Display the image in PictureBox1

                PictureBox1.Image = AxTwain1.Picture

            End If

        End With
    End Sub

    Private Sub chkUseInt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseInt.CheckedChanged
        ' Force the user to use the device's interface
        ' by disabling all other options

        If chkUseInt.Checked = True Then

            grbConfig.Enabled = False
            cboPixType.Enabled = False
            txtRes.Enabled = False
            txtTop.Enabled = False
            txtLeft.Enabled = False
            txtRight.Enabled = False
            txtBtm.Enabled = False
            lblRes.Enabled = False
            lblTop.Enabled = False
            lblLeft.Enabled = False
            lblRight.Enabled = False
            lblBtm.Enabled = False
            lblLayout.Enabled = False
            lblPixType.Enabled = False
            cmdGetCur.Enabled = False

        Else

            grbConfig.Enabled = True
            cboPixType.Enabled = True
            txtRes.Enabled = True
            txtTop.Enabled = True
            txtLeft.Enabled = True
            txtRight.Enabled = True
            txtBtm.Enabled = True
            lblRes.Enabled = True
            lblTop.Enabled = True
            lblLeft.Enabled = True
            lblRight.Enabled = True
            lblBtm.Enabled = True
            lblLayout.Enabled = True
            lblPixType.Enabled = True
            cmdGetCur.Enabled = True

        End If
    End Sub

    Private Sub cmdGetCur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetCur.Click
        ' This routine gets the current settings for the
        ' device and displays them

        With AxTwain1

            .CurrentDevice = cboSelect.SelectedIndex

            If .Connected Then

                ' Get the pixel type

                cboPixType.SelectedIndex = .PixelType

                ' Set the units

                .Units = 0

                ' Get the current resolution

                txtRes.Text = CStr(.Resolution)

                ' Get the binding box

                txtTop.Text = CStr(.ImageTop)
                txtLeft.Text = CStr(.ImageLeft)
                txtRight.Text = CStr(.ImageRight)
                txtBtm.Text = CStr(.ImageBottom)

            End If

        End With

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ' The Tag is set before the ImageCount check, so the caller sees SHRANI even when no file
        ' was written.
        Me.Tag = "SHRANI"
        ' Save the current picture

        If AxTwain1.ImageCount <> 0 Then AxTwain1.SaveToFile(txtFileName.Text & cboFileExt.Text)
        ' Hide keeps the form alive so the caller can still read Tag.
        Me.Hide()
    End Sub

    Private Sub cmdMultiPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMultiPDF.Click
        AxTwain1.ClearPDF()
        AxTwain1.SelectDevice()
        Dim i As Integer
        ' Implicit conversion from text. Non-numeric text throws, and 0 skips the loop but still
        ' writes the PDF. MaxLength 2 limits typed counts to 99.
        Dim pageCount As Integer = txtMultiPDF.Text
        For i = 1 To pageCount
            AxTwain1.Acquire()
            AxTwain1.AddToPDF(i)

            ' Shows the pages still to scan, e.g. 3 pages after the first gives 2.
            txtMultiPDF.Text = pageCount - i

        Next
        txtMultiPDF.Text = 1
        AxTwain1.WritePDF(txtFileName.Text + ".pdf")
        cboFileExt.Text = ".pdf"
        ' Tells the caller a PDF was saved rather than a single image page.
        Me.Tag = "SHRANI_PDF"
        Me.Hide()

    End Sub

    Private Sub AxTwain1_OnAcquire(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxTwain1.OnAcquire

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The text is converted to a number before adding, so "1" becomes 2. Non-numeric text
        ' throws. MaxLength does not stop this from reaching 100.
        txtMultiPDF.Text = txtMultiPDF.Text + 1

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' The two buttons toggle rather than follow Checked. Both start disabled, so they stay
        ' enabled exactly while the box is checked.
        cmdAcquire.Enabled = IIf(cmdAcquire.Enabled, False, True)
        cmdSave.Enabled = IIf(cmdSave.Enabled, False, True)
    End Sub
End Class
