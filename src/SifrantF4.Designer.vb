<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SifrantF4
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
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
        Me.components = New System.ComponentModel.Container()
        Me._objPanelZgornji = New System.Windows.Forms.Panel()
        Me._objPanelSpodnji = New System.Windows.Forms.Panel()
        Me._objDGV1 = New System.Windows.Forms.DataGridView()
        Me._objBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me._objDGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._objBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_objPanelZgornji
        '
        Me._objPanelZgornji.Dock = System.Windows.Forms.DockStyle.Top
        Me._objPanelZgornji.Location = New System.Drawing.Point(0, 0)
        Me._objPanelZgornji.Name = "_objPanelZgornji"
        Me._objPanelZgornji.Size = New System.Drawing.Size(584, 100)
        Me._objPanelZgornji.TabIndex = 0
        '
        '_objPanelSpodnji
        '
        Me._objPanelSpodnji.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._objPanelSpodnji.Location = New System.Drawing.Point(0, 316)
        Me._objPanelSpodnji.Name = "_objPanelSpodnji"
        Me._objPanelSpodnji.Size = New System.Drawing.Size(584, 45)
        Me._objPanelSpodnji.TabIndex = 2
        '
        '_objDGV1
        '
        Me._objDGV1.AllowUserToAddRows = False
        Me._objDGV1.AllowUserToDeleteRows = False
        Me._objDGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me._objDGV1.Dock = System.Windows.Forms.DockStyle.Fill
        Me._objDGV1.Location = New System.Drawing.Point(0, 100)
        Me._objDGV1.MultiSelect = False
        Me._objDGV1.Name = "_objDGV1"
        Me._objDGV1.ReadOnly = True
        Me._objDGV1.RowHeadersWidth = 5
        Me._objDGV1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._objDGV1.Size = New System.Drawing.Size(584, 216)
        Me._objDGV1.TabIndex = 1
        '
        'SifrantF4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me._objDGV1)
        Me.Controls.Add(Me._objPanelSpodnji)
        Me.Controls.Add(Me._objPanelZgornji)
        Me.KeyPreview = True
        Me.Name = "SifrantF4"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SifrantF4"
        CType(Me._objDGV1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._objBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _objPanelZgornji As System.Windows.Forms.Panel
    Friend WithEvents _objPanelSpodnji As System.Windows.Forms.Panel
    Friend WithEvents _objDGV1 As System.Windows.Forms.DataGridView
    Friend WithEvents _objBindingSource As System.Windows.Forms.BindingSource
End Class
