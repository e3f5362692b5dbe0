<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Izbiranje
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me._objIzberiBtn = New System.Windows.Forms.Button
        Me._objPrekiniBtn = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.Location = New System.Drawing.Point(12, 12)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(296, 150)
        Me.ListBox1.TabIndex = 0
        '
        '_objIzberiBtn
        '
        Me._objIzberiBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objIzberiBtn.Location = New System.Drawing.Point(112, 172)
        Me._objIzberiBtn.Name = "_objIzberiBtn"
        Me._objIzberiBtn.Size = New System.Drawing.Size(95, 28)
        Me._objIzberiBtn.TabIndex = 1
        Me._objIzberiBtn.Text = "&Izberi"
        Me._objIzberiBtn.UseVisualStyleBackColor = True
        '
        '_objPrekiniBtn
        '
        Me._objPrekiniBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objPrekiniBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._objPrekiniBtn.Location = New System.Drawing.Point(213, 172)
        Me._objPrekiniBtn.Name = "_objPrekiniBtn"
        Me._objPrekiniBtn.Size = New System.Drawing.Size(95, 28)
        Me._objPrekiniBtn.TabIndex = 2
        Me._objPrekiniBtn.Text = "&Prekini"
        Me._objPrekiniBtn.UseVisualStyleBackColor = True
        '
        'Izbiranje
        '
        Me.AcceptButton = Me._objIzberiBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me._objPrekiniBtn
        Me.ClientSize = New System.Drawing.Size(320, 212)
        Me.Controls.Add(Me._objPrekiniBtn)
        Me.Controls.Add(Me._objIzberiBtn)
        Me.Controls.Add(Me.ListBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Izbiranje"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Izberi"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents _objIzberiBtn As System.Windows.Forms.Button
    Friend WithEvents _objPrekiniBtn As System.Windows.Forms.Button
End Class
