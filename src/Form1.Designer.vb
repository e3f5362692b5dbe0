<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Friend WithEvents cboSelect As System.Windows.Forms.ComboBox
    Friend WithEvents chkUseInt As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdAcquire As System.Windows.Forms.Button
    Friend WithEvents grbConfig As System.Windows.Forms.GroupBox
    Friend WithEvents cboPixType As System.Windows.Forms.ComboBox
    Friend WithEvents lblPixType As System.Windows.Forms.Label
    Friend WithEvents lblRes As System.Windows.Forms.Label
    Friend WithEvents txtRes As System.Windows.Forms.TextBox
    Friend WithEvents lblLayout As System.Windows.Forms.Label
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents txtTop As System.Windows.Forms.TextBox
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents txtLeft As System.Windows.Forms.TextBox
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents txtRight As System.Windows.Forms.TextBox
    Friend WithEvents lblBtm As System.Windows.Forms.Label
    Friend WithEvents txtBtm As System.Windows.Forms.TextBox
    Friend WithEvents cmdGetCur As System.Windows.Forms.Button
    Friend WithEvents grbSave As System.Windows.Forms.GroupBox
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents cboFileExt As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdMultiPDF As System.Windows.Forms.Button
    Friend WithEvents txtMultiPDF As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents AxTwain1 As AxTwainControlXTrial.AxTwain


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lblSelect = New System.Windows.Forms.Label
        Me.cboSelect = New System.Windows.Forms.ComboBox
        Me.chkUseInt = New System.Windows.Forms.CheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.cmdAcquire = New System.Windows.Forms.Button
        Me.grbConfig = New System.Windows.Forms.GroupBox
        Me.cmdGetCur = New System.Windows.Forms.Button
        Me.txtBtm = New System.Windows.Forms.TextBox
        Me.lblBtm = New System.Windows.Forms.Label
        Me.txtRight = New System.Windows.Forms.TextBox
        Me.lblRight = New System.Windows.Forms.Label
        Me.txtLeft = New System.Windows.Forms.TextBox
        Me.lblLeft = New System.Windows.Forms.Label
        Me.txtTop = New System.Windows.Forms.TextBox
        Me.lblTop = New System.Windows.Forms.Label
        Me.lblLayout = New System.Windows.Forms.Label
        Me.txtRes = New System.Windows.Forms.TextBox
        Me.lblRes = New System.Windows.Forms.Label
        Me.lblPixType = New System.Windows.Forms.Label
        Me.cboPixType = New System.Windows.Forms.ComboBox
        Me.grbSave = New System.Windows.Forms.GroupBox
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cboFileExt = New System.Windows.Forms.ComboBox
        Me.AxTwain1 = New AxTwainControlXTrial.AxTwain
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMultiPDF = New System.Windows.Forms.TextBox
        Me.cmdMultiPDF = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbConfig.SuspendLayout()
        Me.grbSave.SuspendLayout()
        CType(Me.AxTwain1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSelect
        '
        Me.lblSelect.Location = New System.Drawing.Point(8, 8)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(152, 16)
        Me.lblSelect.TabIndex = 0
        Me.lblSelect.Text = "Izberi skener/kamero:"
        '
        'cboSelect
        '
        Me.cboSelect.Location = New System.Drawing.Point(8, 32)
        Me.cboSelect.Name = "cboSelect"
        Me.cboSelect.Size = New System.Drawing.Size(240, 21)
        Me.cboSelect.TabIndex = 1
        Me.cboSelect.Text = "ComboBox1"
        '
        'chkUseInt
        '
        Me.chkUseInt.Checked = True
        Me.chkUseInt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseInt.Location = New System.Drawing.Point(8, 64)
        Me.chkUseInt.Name = "chkUseInt"
        Me.chkUseInt.Size = New System.Drawing.Size(224, 18)
        Me.chkUseInt.TabIndex = 3
        Me.chkUseInt.Text = "Uporabi privzeti vmesnik za napravo"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(264, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(432, 432)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'cmdAcquire
        '
        Me.cmdAcquire.Enabled = False
        Me.cmdAcquire.Location = New System.Drawing.Point(16, 58)
        Me.cmdAcquire.Name = "cmdAcquire"
        Me.cmdAcquire.Size = New System.Drawing.Size(64, 32)
        Me.cmdAcquire.TabIndex = 5
        Me.cmdAcquire.Text = "Skeniraj"
        '
        'grbConfig
        '
        Me.grbConfig.Controls.Add(Me.cmdGetCur)
        Me.grbConfig.Controls.Add(Me.txtBtm)
        Me.grbConfig.Controls.Add(Me.lblBtm)
        Me.grbConfig.Controls.Add(Me.txtRight)
        Me.grbConfig.Controls.Add(Me.lblRight)
        Me.grbConfig.Controls.Add(Me.txtLeft)
        Me.grbConfig.Controls.Add(Me.lblLeft)
        Me.grbConfig.Controls.Add(Me.txtTop)
        Me.grbConfig.Controls.Add(Me.lblTop)
        Me.grbConfig.Controls.Add(Me.lblLayout)
        Me.grbConfig.Controls.Add(Me.txtRes)
        Me.grbConfig.Controls.Add(Me.lblRes)
        Me.grbConfig.Controls.Add(Me.lblPixType)
        Me.grbConfig.Controls.Add(Me.cboPixType)
        Me.grbConfig.Location = New System.Drawing.Point(8, 128)
        Me.grbConfig.Name = "grbConfig"
        Me.grbConfig.Size = New System.Drawing.Size(240, 216)
        Me.grbConfig.TabIndex = 6
        Me.grbConfig.TabStop = False
        Me.grbConfig.Text = "Nastavitev naprave"
        '
        'cmdGetCur
        '
        Me.cmdGetCur.Location = New System.Drawing.Point(64, 176)
        Me.cmdGetCur.Name = "cmdGetCur"
        Me.cmdGetCur.Size = New System.Drawing.Size(128, 32)
        Me.cmdGetCur.TabIndex = 13
        Me.cmdGetCur.Text = "Beri tekoče vrednosti"
        '
        'txtBtm
        '
        Me.txtBtm.Location = New System.Drawing.Point(96, 152)
        Me.txtBtm.Name = "txtBtm"
        Me.txtBtm.Size = New System.Drawing.Size(56, 20)
        Me.txtBtm.TabIndex = 12
        Me.txtBtm.Text = "6"
        '
        'lblBtm
        '
        Me.lblBtm.Location = New System.Drawing.Point(40, 152)
        Me.lblBtm.Name = "lblBtm"
        Me.lblBtm.Size = New System.Drawing.Size(40, 16)
        Me.lblBtm.TabIndex = 11
        Me.lblBtm.Text = "Spodaj:"
        '
        'txtRight
        '
        Me.txtRight.Location = New System.Drawing.Point(168, 128)
        Me.txtRight.Name = "txtRight"
        Me.txtRight.Size = New System.Drawing.Size(56, 20)
        Me.txtRight.TabIndex = 10
        Me.txtRight.Text = "6"
        '
        'lblRight
        '
        Me.lblRight.Location = New System.Drawing.Point(120, 128)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(32, 16)
        Me.lblRight.TabIndex = 9
        Me.lblRight.Text = "Desno:"
        '
        'txtLeft
        '
        Me.txtLeft.Location = New System.Drawing.Point(48, 128)
        Me.txtLeft.Name = "txtLeft"
        Me.txtLeft.Size = New System.Drawing.Size(56, 20)
        Me.txtLeft.TabIndex = 8
        Me.txtLeft.Text = "0"
        '
        'lblLeft
        '
        Me.lblLeft.Location = New System.Drawing.Point(8, 128)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(32, 16)
        Me.lblLeft.TabIndex = 7
        Me.lblLeft.Text = "Levo:"
        '
        'txtTop
        '
        Me.txtTop.Location = New System.Drawing.Point(96, 104)
        Me.txtTop.Name = "txtTop"
        Me.txtTop.Size = New System.Drawing.Size(56, 20)
        Me.txtTop.TabIndex = 6
        Me.txtTop.Text = "0"
        '
        'lblTop
        '
        Me.lblTop.Location = New System.Drawing.Point(48, 104)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(32, 16)
        Me.lblTop.TabIndex = 5
        Me.lblTop.Text = "Zgoraj:"
        '
        'lblLayout
        '
        Me.lblLayout.Location = New System.Drawing.Point(8, 80)
        Me.lblLayout.Name = "lblLayout"
        Me.lblLayout.Size = New System.Drawing.Size(128, 16)
        Me.lblLayout.TabIndex = 4
        Me.lblLayout.Text = "Robovi (Inches):"
        '
        'txtRes
        '
        Me.txtRes.Location = New System.Drawing.Point(112, 56)
        Me.txtRes.Name = "txtRes"
        Me.txtRes.Size = New System.Drawing.Size(80, 20)
        Me.txtRes.TabIndex = 3
        Me.txtRes.Text = "100"
        '
        'lblRes
        '
        Me.lblRes.Location = New System.Drawing.Point(8, 56)
        Me.lblRes.Name = "lblRes"
        Me.lblRes.Size = New System.Drawing.Size(88, 16)
        Me.lblRes.TabIndex = 2
        Me.lblRes.Text = "Resolution (dpi):"
        '
        'lblPixType
        '
        Me.lblPixType.Location = New System.Drawing.Point(8, 24)
        Me.lblPixType.Name = "lblPixType"
        Me.lblPixType.Size = New System.Drawing.Size(64, 16)
        Me.lblPixType.TabIndex = 1
        Me.lblPixType.Text = "Pixel Type:"
        '
        'cboPixType
        '
        Me.cboPixType.Location = New System.Drawing.Point(72, 24)
        Me.cboPixType.Name = "cboPixType"
        Me.cboPixType.Size = New System.Drawing.Size(160, 21)
        Me.cboPixType.TabIndex = 0
        Me.cboPixType.Text = "ComboBox1"
        '
        'grbSave
        '
        Me.grbSave.Controls.Add(Me.CheckBox1)
        Me.grbSave.Controls.Add(Me.cmdSave)
        Me.grbSave.Controls.Add(Me.cboFileExt)
        Me.grbSave.Controls.Add(Me.AxTwain1)
        Me.grbSave.Controls.Add(Me.txtFileName)
        Me.grbSave.Controls.Add(Me.cmdAcquire)
        Me.grbSave.Location = New System.Drawing.Point(8, 352)
        Me.grbSave.Name = "grbSave"
        Me.grbSave.Size = New System.Drawing.Size(240, 96)
        Me.grbSave.TabIndex = 7
        Me.grbSave.TabStop = False
        Me.grbSave.Text = "Ostali formati (samo 1 stran) "
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.Location = New System.Drawing.Point(86, 58)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(66, 32)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "Shrani"
        '
        'cboFileExt
        '
        Me.cboFileExt.Location = New System.Drawing.Point(168, 24)
        Me.cboFileExt.Name = "cboFileExt"
        Me.cboFileExt.Size = New System.Drawing.Size(56, 21)
        Me.cboFileExt.TabIndex = 1
        Me.cboFileExt.Text = "ComboBox1"
        '
        'AxTwain1
        '
        Me.AxTwain1.Location = New System.Drawing.Point(192, 58)
        Me.AxTwain1.Name = "AxTwain1"
        Me.AxTwain1.OcxState = CType(resources.GetObject("AxTwain1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxTwain1.Size = New System.Drawing.Size(32, 32)
        Me.AxTwain1.TabIndex = 8
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(16, 24)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(136, 20)
        Me.txtFileName.TabIndex = 0
        Me.txtFileName.Text = "C:\Image"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(155, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Strani"
        '
        'txtMultiPDF
        '
        Me.txtMultiPDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMultiPDF.Location = New System.Drawing.Point(150, 98)
        Me.txtMultiPDF.MaxLength = 2
        Me.txtMultiPDF.Name = "txtMultiPDF"
        Me.txtMultiPDF.Size = New System.Drawing.Size(37, 22)
        Me.txtMultiPDF.TabIndex = 4
        Me.txtMultiPDF.Text = "1"
        Me.txtMultiPDF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdMultiPDF
        '
        Me.cmdMultiPDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmdMultiPDF.Location = New System.Drawing.Point(39, 88)
        Me.cmdMultiPDF.Name = "cmdMultiPDF"
        Me.cmdMultiPDF.Size = New System.Drawing.Size(87, 34)
        Me.cmdMultiPDF.TabIndex = 3
        Me.cmdMultiPDF.Text = "PDF"
        Me.cmdMultiPDF.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(193, 88)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(39, 34)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "+"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(149, 0)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 9
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 454)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtMultiPDF)
        Me.Controls.Add(Me.grbSave)
        Me.Controls.Add(Me.cmdMultiPDF)
        Me.Controls.Add(Me.grbConfig)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.chkUseInt)
        Me.Controls.Add(Me.cboSelect)
        Me.Controls.Add(Me.lblSelect)
        Me.Name = "Form1"
        Me.Text = "Skeniranje"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbConfig.ResumeLayout(False)
        Me.grbConfig.PerformLayout()
        Me.grbSave.ResumeLayout(False)
        Me.grbSave.PerformLayout()
        CType(Me.AxTwain1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
