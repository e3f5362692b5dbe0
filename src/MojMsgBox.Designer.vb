<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MojMsgBox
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
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me._RetryButton = New System.Windows.Forms.Button
        Me._AbortButton = New System.Windows.Forms.Button
        Me._NoButton = New System.Windows.Forms.Button
        Me._CancelButton = New System.Windows.Forms.Button
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me._OKButton = New System.Windows.Forms.Button
        Me._YesButton = New System.Windows.Forms.Button
        Me._IgnorButton = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RichTextBox1.Location = New System.Drawing.Point(82, 20)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ShortcutsEnabled = False
        Me.RichTextBox1.Size = New System.Drawing.Size(422, 66)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.TabStop = False
        Me.RichTextBox1.Text = "BESEDILO"
        '
        '_RetryButton
        '
        Me._RetryButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._RetryButton.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me._RetryButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._RetryButton.Location = New System.Drawing.Point(323, 3)
        Me._RetryButton.Name = "_RetryButton"
        Me._RetryButton.Size = New System.Drawing.Size(70, 29)
        Me._RetryButton.TabIndex = 5
        Me._RetryButton.Text = "Ponovi"
        Me._RetryButton.UseVisualStyleBackColor = True
        Me._RetryButton.Visible = False
        '
        '_AbortButton
        '
        Me._AbortButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._AbortButton.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me._AbortButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._AbortButton.Location = New System.Drawing.Point(399, 3)
        Me._AbortButton.Name = "_AbortButton"
        Me._AbortButton.Size = New System.Drawing.Size(74, 29)
        Me._AbortButton.TabIndex = 4
        Me._AbortButton.Text = "Opusti"
        Me._AbortButton.UseVisualStyleBackColor = True
        Me._AbortButton.Visible = False
        '
        '_NoButton
        '
        Me._NoButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._NoButton.AutoSize = True
        Me._NoButton.DialogResult = System.Windows.Forms.DialogResult.No
        Me._NoButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._NoButton.Location = New System.Drawing.Point(163, 3)
        Me._NoButton.Name = "_NoButton"
        Me._NoButton.Size = New System.Drawing.Size(74, 29)
        Me._NoButton.TabIndex = 3
        Me._NoButton.Text = "Ne"
        Me._NoButton.UseVisualStyleBackColor = True
        Me._NoButton.Visible = False
        '
        '_CancelButton
        '
        Me._CancelButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._CancelButton.AutoSize = True
        Me._CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._CancelButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._CancelButton.Location = New System.Drawing.Point(243, 3)
        Me._CancelButton.Name = "_CancelButton"
        Me._CancelButton.Size = New System.Drawing.Size(74, 29)
        Me._CancelButton.TabIndex = 1
        Me._CancelButton.Text = "Prekini"
        Me._CancelButton.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.TableLayoutPanel1.ColumnCount = 8
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 79.0!))
        Me.TableLayoutPanel1.Controls.Add(Me._OKButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me._YesButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me._NoButton, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me._IgnorButton, 7, 0)
        Me.TableLayoutPanel1.Controls.Add(Me._CancelButton, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me._RetryButton, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me._AbortButton, 6, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 89)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(555, 35)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        '_OKButton
        '
        Me._OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._OKButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._OKButton.Location = New System.Drawing.Point(83, 3)
        Me._OKButton.Name = "_OKButton"
        Me._OKButton.Size = New System.Drawing.Size(74, 29)
        Me._OKButton.TabIndex = 8
        Me._OKButton.Text = "OK"
        Me._OKButton.Visible = False
        '
        '_YesButton
        '
        Me._YesButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._YesButton.AutoSize = True
        Me._YesButton.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me._YesButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._YesButton.Location = New System.Drawing.Point(3, 3)
        Me._YesButton.Name = "_YesButton"
        Me._YesButton.Size = New System.Drawing.Size(74, 29)
        Me._YesButton.TabIndex = 6
        Me._YesButton.Text = "Da"
        Me._YesButton.UseVisualStyleBackColor = True
        Me._YesButton.Visible = False
        '
        '_IgnorButton
        '
        Me._IgnorButton.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me._IgnorButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._IgnorButton.Location = New System.Drawing.Point(479, 3)
        Me._IgnorButton.Name = "_IgnorButton"
        Me._IgnorButton.Size = New System.Drawing.Size(73, 29)
        Me._IgnorButton.TabIndex = 9
        Me._IgnorButton.Text = "Prezri"
        Me._IgnorButton.UseVisualStyleBackColor = True
        Me._IgnorButton.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PictureBox1.Location = New System.Drawing.Point(16, 19)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(60, 60)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'MojMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(517, 136)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MojMsgBox"
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MojMsgBox"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents _RetryButton As System.Windows.Forms.Button
    Friend WithEvents _AbortButton As System.Windows.Forms.Button
    Friend WithEvents _NoButton As System.Windows.Forms.Button
    Friend WithEvents _CancelButton As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents _OKButton As System.Windows.Forms.Button
    Friend WithEvents _YesButton As System.Windows.Forms.Button
    Friend WithEvents _IgnorButton As System.Windows.Forms.Button
End Class
