<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MojInputBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MojInputBox))
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me._RetryButton = New System.Windows.Forms.Button()
        Me._AbortButton = New System.Windows.Forms.Button()
        Me._NoButton = New System.Windows.Forms.Button()
        Me._CancelButton = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me._OKButton = New System.Windows.Forms.Button()
        Me._YesButton = New System.Windows.Forms.Button()
        Me._IgnorButton = New System.Windows.Forms.Button()
        Me._objTextBox = New System.Windows.Forms.TextBox()
        Me._objButtonSifrant = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RichTextBox1.Location = New System.Drawing.Point(4, 31)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ShortcutsEnabled = False
        Me.RichTextBox1.Size = New System.Drawing.Size(457, 30)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = "BESEDILO"
        '
        '_RetryButton
        '
        Me._RetryButton.Location = New System.Drawing.Point(0, 0)
        Me._RetryButton.Name = "_RetryButton"
        Me._RetryButton.Size = New System.Drawing.Size(75, 23)
        Me._RetryButton.TabIndex = 0
        '
        '_AbortButton
        '
        Me._AbortButton.Location = New System.Drawing.Point(0, 0)
        Me._AbortButton.Name = "_AbortButton"
        Me._AbortButton.Size = New System.Drawing.Size(75, 23)
        Me._AbortButton.TabIndex = 0
        '
        '_NoButton
        '
        Me._NoButton.Location = New System.Drawing.Point(0, 0)
        Me._NoButton.Name = "_NoButton"
        Me._NoButton.Size = New System.Drawing.Size(75, 23)
        Me._NoButton.TabIndex = 0
        '
        '_CancelButton
        '
        Me._CancelButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._CancelButton.AutoSize = True
        Me._CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._CancelButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._CancelButton.Location = New System.Drawing.Point(83, 3)
        Me._CancelButton.Name = "_CancelButton"
        Me._CancelButton.Size = New System.Drawing.Size(74, 29)
        Me._CancelButton.TabIndex = 6
        Me._CancelButton.Text = "Prekini"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 395.0!))
        Me.TableLayoutPanel1.Controls.Add(Me._OKButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me._CancelButton, 3, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(4, 99)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(160, 35)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        '_OKButton
        '
        Me._OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._OKButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._OKButton.Location = New System.Drawing.Point(3, 3)
        Me._OKButton.Name = "_OKButton"
        Me._OKButton.Size = New System.Drawing.Size(74, 29)
        Me._OKButton.TabIndex = 5
        Me._OKButton.Text = "OK"
        '
        '_YesButton
        '
        Me._YesButton.Location = New System.Drawing.Point(0, 0)
        Me._YesButton.Name = "_YesButton"
        Me._YesButton.Size = New System.Drawing.Size(75, 23)
        Me._YesButton.TabIndex = 0
        '
        '_IgnorButton
        '
        Me._IgnorButton.Location = New System.Drawing.Point(0, 0)
        Me._IgnorButton.Name = "_IgnorButton"
        Me._IgnorButton.Size = New System.Drawing.Size(75, 23)
        Me._IgnorButton.TabIndex = 0
        '
        '_objTextBox
        '
        Me._objTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me._objTextBox.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objTextBox.Location = New System.Drawing.Point(4, 67)
        Me._objTextBox.Name = "_objTextBox"
        Me._objTextBox.Size = New System.Drawing.Size(423, 26)
        Me._objTextBox.TabIndex = 4
        '
        '_objButtonSifrant
        '
        Me._objButtonSifrant.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me._objButtonSifrant.BackgroundImage = CType(resources.GetObject("_objButtonSifrant.BackgroundImage"), System.Drawing.Image)
        Me._objButtonSifrant.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me._objButtonSifrant.Location = New System.Drawing.Point(431, 67)
        Me._objButtonSifrant.Name = "_objButtonSifrant"
        Me._objButtonSifrant.Size = New System.Drawing.Size(26, 26)
        Me._objButtonSifrant.TabIndex = 5
        Me._objButtonSifrant.TabStop = False
        Me._objButtonSifrant.UseVisualStyleBackColor = True
        Me._objButtonSifrant.Visible = False
        '
        'MojInputBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(482, 136)
        Me.Controls.Add(Me._objButtonSifrant)
        Me.Controls.Add(Me._objTextBox)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MojInputBox"
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MojInputBox"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents _RetryButton As System.Windows.Forms.Button
    Friend WithEvents _AbortButton As System.Windows.Forms.Button
    Friend WithEvents _NoButton As System.Windows.Forms.Button
    Friend WithEvents _CancelButton As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _OKButton As System.Windows.Forms.Button
    Friend WithEvents _YesButton As System.Windows.Forms.Button
    Friend WithEvents _IgnorButton As System.Windows.Forms.Button
    Friend WithEvents _objTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _objButtonSifrant As System.Windows.Forms.Button
End Class
