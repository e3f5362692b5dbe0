<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DokumentVrstica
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
        Me._objPanelZgornji = New System.Windows.Forms.Panel
        Me._objPanelSpodnji = New System.Windows.Forms.Panel
        Me._objLabelPomoc = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        '_objPanelZgornji
        '
        Me._objPanelZgornji.Dock = System.Windows.Forms.DockStyle.Fill
        Me._objPanelZgornji.Location = New System.Drawing.Point(0, 0)
        Me._objPanelZgornji.Name = "_objPanelZgornji"
        Me._objPanelZgornji.Size = New System.Drawing.Size(624, 196)
        Me._objPanelZgornji.TabIndex = 0
        '
        '_objPanelSpodnji
        '
        Me._objPanelSpodnji.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._objPanelSpodnji.Location = New System.Drawing.Point(0, 196)
        Me._objPanelSpodnji.Name = "_objPanelSpodnji"
        Me._objPanelSpodnji.Size = New System.Drawing.Size(624, 44)
        Me._objPanelSpodnji.TabIndex = 1
        '
        '_objLabelPomoc
        '
        Me._objLabelPomoc.BackColor = System.Drawing.SystemColors.Info
        Me._objLabelPomoc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._objLabelPomoc.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._objLabelPomoc.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objLabelPomoc.Location = New System.Drawing.Point(0, 240)
        Me._objLabelPomoc.Name = "_objLabelPomoc"
        Me._objLabelPomoc.Size = New System.Drawing.Size(624, 22)
        Me._objLabelPomoc.TabIndex = 2
        Me._objLabelPomoc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DokumentVrstica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 262)
        Me.Controls.Add(Me._objPanelZgornji)
        Me.Controls.Add(Me._objPanelSpodnji)
        Me.Controls.Add(Me._objLabelPomoc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DokumentVrstica"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Postavka"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _objPanelZgornji As System.Windows.Forms.Panel
    Friend WithEvents _objPanelSpodnji As System.Windows.Forms.Panel
    Friend WithEvents _objLabelPomoc As System.Windows.Forms.Label
End Class
