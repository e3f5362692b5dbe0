<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cvsForm1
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
        Me.Label1 = New System.Windows.Forms.Label
        Me._objDatotekaTB = New System.Windows.Forms.TextBox
        Me._objIsciBtn = New System.Windows.Forms.Button
        Me._objVrsticeDGV = New System.Windows.Forms.DataGridView
        Me._objUvoziBtn = New System.Windows.Forms.Button
        Me._objPrekiniBtn = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        CType(Me._objVrsticeDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Datoteka:"
        '
        '_objDatotekaTB
        '
        Me._objDatotekaTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objDatotekaTB.Location = New System.Drawing.Point(73, 12)
        Me._objDatotekaTB.Name = "_objDatotekaTB"
        Me._objDatotekaTB.Size = New System.Drawing.Size(560, 20)
        Me._objDatotekaTB.TabIndex = 1
        '
        '_objIsciBtn
        '
        Me._objIsciBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objIsciBtn.Location = New System.Drawing.Point(639, 10)
        Me._objIsciBtn.Name = "_objIsciBtn"
        Me._objIsciBtn.Size = New System.Drawing.Size(33, 23)
        Me._objIsciBtn.TabIndex = 2
        Me._objIsciBtn.Text = "..."
        Me._objIsciBtn.UseVisualStyleBackColor = True
        '
        '_objVrsticeDGV
        '
        Me._objVrsticeDGV.AllowUserToAddRows = False
        Me._objVrsticeDGV.AllowUserToDeleteRows = False
        Me._objVrsticeDGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objVrsticeDGV.Location = New System.Drawing.Point(12, 42)
        Me._objVrsticeDGV.Name = "_objVrsticeDGV"
        Me._objVrsticeDGV.ReadOnly = True
        Me._objVrsticeDGV.RowHeadersWidth = 25
        Me._objVrsticeDGV.Size = New System.Drawing.Size(660, 300)
        Me._objVrsticeDGV.TabIndex = 3
        '
        '_objUvoziBtn
        '
        Me._objUvoziBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objUvoziBtn.Location = New System.Drawing.Point(476, 352)
        Me._objUvoziBtn.Name = "_objUvoziBtn"
        Me._objUvoziBtn.Size = New System.Drawing.Size(95, 28)
        Me._objUvoziBtn.TabIndex = 4
        Me._objUvoziBtn.Text = "&Uvozi"
        Me._objUvoziBtn.UseVisualStyleBackColor = True
        '
        '_objPrekiniBtn
        '
        Me._objPrekiniBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objPrekiniBtn.Location = New System.Drawing.Point(577, 352)
        Me._objPrekiniBtn.Name = "_objPrekiniBtn"
        Me._objPrekiniBtn.Size = New System.Drawing.Size(95, 28)
        Me._objPrekiniBtn.TabIndex = 5
        Me._objPrekiniBtn.Text = "&Prekini"
        Me._objPrekiniBtn.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "CSV (*.csv)|*.csv|Vse datoteke (*.*)|*.*"
        '
        'cvsForm1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 392)
        Me.Controls.Add(Me._objPrekiniBtn)
        Me.Controls.Add(Me._objUvoziBtn)
        Me.Controls.Add(Me._objVrsticeDGV)
        Me.Controls.Add(Me._objIsciBtn)
        Me.Controls.Add(Me._objDatotekaTB)
        Me.Controls.Add(Me.Label1)
        Me.Name = "cvsForm1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Uvoz CSV"
        CType(Me._objVrsticeDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents _objDatotekaTB As System.Windows.Forms.TextBox
    Friend WithEvents _objIsciBtn As System.Windows.Forms.Button
    Friend WithEvents _objVrsticeDGV As System.Windows.Forms.DataGridView
    Friend WithEvents _objUvoziBtn As System.Windows.Forms.Button
    Friend WithEvents _objPrekiniBtn As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
