<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplosnaGrid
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

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me._objDataGridView = New System.Windows.Forms.DataGridView
        Me._objBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me._objDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._objBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_objDataGridView
        '
        Me._objDataGridView.AllowUserToAddRows = False
        Me._objDataGridView.AllowUserToDeleteRows = False
        Me._objDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me._objDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me._objDataGridView.Location = New System.Drawing.Point(0, 0)
        Me._objDataGridView.MultiSelect = False
        Me._objDataGridView.Name = "_objDataGridView"
        Me._objDataGridView.ReadOnly = True
        Me._objDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._objDataGridView.Size = New System.Drawing.Size(400, 300)
        Me._objDataGridView.TabIndex = 0
        '
        'SplosnaGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 300)
        Me.Controls.Add(Me._objDataGridView)
        Me.KeyPreview = True
        Me.Name = "SplosnaGrid"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me._objDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._objBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _objDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents _objBindingSource As System.Windows.Forms.BindingSource
End Class
