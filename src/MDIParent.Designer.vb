<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIParent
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me._ProgramMenu = New System.Windows.Forms.ToolStripMenuItem
        Me._KonecMenu = New System.Windows.Forms.ToolStripMenuItem
        Me._PomocMenu = New System.Windows.Forms.ToolStripMenuItem
        Me._OProgramuMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me._UporabnikLbl = New System.Windows.Forms.ToolStripStatusLabel
        Me._ZadnjiArhivLbl = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._ProgramMenu, Me._PomocMenu})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1024, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        '_ProgramMenu
        '
        Me._ProgramMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._KonecMenu})
        Me._ProgramMenu.Name = "_ProgramMenu"
        Me._ProgramMenu.Text = "&Program"
        '
        '_KonecMenu
        '
        Me._KonecMenu.Name = "_KonecMenu"
        Me._KonecMenu.Text = "&Konec"
        '
        '_PomocMenu
        '
        Me._PomocMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._OProgramuMenu})
        Me._PomocMenu.Name = "_PomocMenu"
        Me._PomocMenu.Text = "Po&moč"
        '
        '_OProgramuMenu
        '
        Me._OProgramuMenu.Name = "_OProgramuMenu"
        Me._OProgramuMenu.Text = "&O programu"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._UporabnikLbl})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 746)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1024, 22)
        Me.StatusStrip1.TabIndex = 1
        '
        '_UporabnikLbl
        '
        Me._UporabnikLbl.Name = "_UporabnikLbl"
        '
        '_ZadnjiArhivLbl
        '
        Me._ZadnjiArhivLbl.AutoSize = True
        Me._ZadnjiArhivLbl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._ZadnjiArhivLbl.Name = "_ZadnjiArhivLbl"
        Me._ZadnjiArhivLbl.TabIndex = 2
        '
        'MDIParent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me._ZadnjiArhivLbl)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MDIParent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CynoTia"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents _ProgramMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _KonecMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _PomocMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _OProgramuMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents _UporabnikLbl As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _ZadnjiArhivLbl As System.Windows.Forms.Label
End Class
