<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DokumentIzbTisk
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me._objTiskaj = New System.Windows.Forms.Button
        Me._objPrekini = New System.Windows.Forms.Button
        Me._objPredogled = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me._objPrintersCB = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.60938!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.39063!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 143.0!))
        Me.TableLayoutPanel1.Controls.Add(Me._objTiskaj, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me._objPrekini, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me._objPredogled, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(16, 68)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(463, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        '_objTiskaj
        '
        Me._objTiskaj.Anchor = System.Windows.Forms.AnchorStyles.None
        Me._objTiskaj.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objTiskaj.Image = My.Resources.Resources.PrintHS
        Me._objTiskaj.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._objTiskaj.Location = New System.Drawing.Point(21, 3)
        Me._objTiskaj.Name = "_objTiskaj"
        Me._objTiskaj.Size = New System.Drawing.Size(115, 39)
        Me._objTiskaj.TabIndex = 0
        Me._objTiskaj.Text = "&Tiskaj"
        '
        '_objPrekini
        '
        Me._objPrekini.Anchor = System.Windows.Forms.AnchorStyles.None
        Me._objPrekini.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._objPrekini.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objPrekini.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._objPrekini.Location = New System.Drawing.Point(324, 3)
        Me._objPrekini.Name = "_objPrekini"
        Me._objPrekini.Size = New System.Drawing.Size(134, 39)
        Me._objPrekini.TabIndex = 2
        Me._objPrekini.Text = "&Prekini"
        '
        '_objPredogled
        '
        Me._objPredogled.Anchor = System.Windows.Forms.AnchorStyles.None
        Me._objPredogled.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objPredogled.Image = My.Resources.Resources.PrintPreviewHS
        Me._objPredogled.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._objPredogled.Location = New System.Drawing.Point(180, 3)
        Me._objPredogled.Name = "_objPredogled"
        Me._objPredogled.Size = New System.Drawing.Size(117, 39)
        Me._objPredogled.TabIndex = 1
        Me._objPredogled.Text = "P&redogled"
        Me._objPredogled.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(13, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Število kopij:"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        '_objPrintersCB
        '
        Me._objPrintersCB.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objPrintersCB.FormattingEnabled = True
        Me._objPrintersCB.Location = New System.Drawing.Point(110, 8)
        Me._objPrintersCB.Name = "_objPrintersCB"
        Me._objPrintersCB.Size = New System.Drawing.Size(333, 26)
        Me._objPrintersCB.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(13, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Tisklanik:"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown1.Location = New System.Drawing.Point(110, 36)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(42, 26)
        Me.NumericUpDown1.TabIndex = 6
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'DokumentIzbTisk
        '
        Me.AcceptButton = Me._objTiskaj
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me._objPrekini
        Me.ClientSize = New System.Drawing.Size(491, 114)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me._objPrintersCB)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DokumentIzbTisk"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Izbira Tiskanja"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _objTiskaj As System.Windows.Forms.Button
    Friend WithEvents _objPrekini As System.Windows.Forms.Button
    Friend WithEvents _objPredogled As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents _objPrintersCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
End Class
