<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Pocakaj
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
        Me._objNaslovLbl = New System.Windows.Forms.Label
        Me._objStanjeLbl = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        '_objNaslovLbl
        '
        Me._objNaslovLbl.Dock = System.Windows.Forms.DockStyle.Top
        Me._objNaslovLbl.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objNaslovLbl.Location = New System.Drawing.Point(0, 0)
        Me._objNaslovLbl.Name = "_objNaslovLbl"
        Me._objNaslovLbl.Size = New System.Drawing.Size(320, 40)
        Me._objNaslovLbl.TabIndex = 0
        Me._objNaslovLbl.Text = "Počakaj..."
        Me._objNaslovLbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_objStanjeLbl
        '
        Me._objStanjeLbl.Dock = System.Windows.Forms.DockStyle.Fill
        Me._objStanjeLbl.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objStanjeLbl.Location = New System.Drawing.Point(0, 40)
        Me._objStanjeLbl.Name = "_objStanjeLbl"
        Me._objStanjeLbl.Size = New System.Drawing.Size(320, 40)
        Me._objStanjeLbl.TabIndex = 1
        Me._objStanjeLbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pocakaj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 80)
        Me.ControlBox = False
        Me.Controls.Add(Me._objStanjeLbl)
        Me.Controls.Add(Me._objNaslovLbl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Pocakaj"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Počakaj..."
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _objNaslovLbl As System.Windows.Forms.Label
    Friend WithEvents _objStanjeLbl As System.Windows.Forms.Label
End Class
