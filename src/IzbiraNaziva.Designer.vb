<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IzbiraNaziva
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If (disposing AndAlso components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me._cToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me._PrekiniButton = New System.Windows.Forms.Button
        Me._IzberiButton = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._cToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 101)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(409, 23)
        Me.StatusStrip1.TabIndex = 106
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        '_cToolStripStatusLabel1
        '
        Me._cToolStripStatusLabel1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._cToolStripStatusLabel1.Name = "_cToolStripStatusLabel1"
        Me._cToolStripStatusLabel1.Size = New System.Drawing.Size(205, 18)
        Me._cToolStripStatusLabel1.Text = "Enter, DoublClik odpre naziv"
        '
        '_PrekiniButton
        '
        Me._PrekiniButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me._PrekiniButton.BackColor = System.Drawing.Color.Transparent
        Me._PrekiniButton.CausesValidation = False
        Me._PrekiniButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._PrekiniButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._PrekiniButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._PrekiniButton.Location = New System.Drawing.Point(215, 56)
        Me._PrekiniButton.Name = "_PrekiniButton"
        Me._PrekiniButton.Size = New System.Drawing.Size(107, 32)
        Me._PrekiniButton.TabIndex = 109
        Me._PrekiniButton.Text = "Pre&kini"
        Me._PrekiniButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._PrekiniButton.UseVisualStyleBackColor = False
        '
        '_IzberiButton
        '
        Me._IzberiButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me._IzberiButton.BackColor = System.Drawing.Color.Transparent
        Me._IzberiButton.CausesValidation = False
        Me._IzberiButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._IzberiButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._IzberiButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._IzberiButton.Location = New System.Drawing.Point(85, 56)
        Me._IzberiButton.Name = "_IzberiButton"
        Me._IzberiButton.Size = New System.Drawing.Size(107, 32)
        Me._IzberiButton.TabIndex = 108
        Me._IzberiButton.Text = "&Izberi"
        Me._IzberiButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me._IzberiButton.UseVisualStyleBackColor = False
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.SystemColors.Info
        Me.ListBox1.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 24
        Me.ListBox1.Location = New System.Drawing.Point(12, 12)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(387, 28)
        Me.ListBox1.TabIndex = 0
        '
        'IzbiraNaziva
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(409, 124)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me._IzberiButton)
        Me.Controls.Add(Me._PrekiniButton)
        Me.Controls.Add(Me.StatusStrip1)
        Me.KeyPreview = True
        Me.Name = "IzbiraNaziva"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IzbiraNaziva"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents _cToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _PrekiniButton As System.Windows.Forms.Button
    Friend WithEvents _IzberiButton As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
