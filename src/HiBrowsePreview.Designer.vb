<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HiBrowsePreview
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
        Me._objOrodjaTS = New System.Windows.Forms.ToolStrip
        Me._objTiskajTSB = New System.Windows.Forms.ToolStripButton
        Me._objNeposrednoTSB = New System.Windows.Forms.ToolStripButton
        Me._objIzvozTSDDB = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me._objNazajTSB = New System.Windows.Forms.ToolStripButton
        Me._objStranTSL = New System.Windows.Forms.ToolStripLabel
        Me._objNaprejTSB = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me._objZapriTSB = New System.Windows.Forms.ToolStripButton
        Me._objStranPanel = New System.Windows.Forms.Panel
        Me._objStranPB = New System.Windows.Forms.PictureBox
        Me._objOrodjaTS.SuspendLayout()
        Me._objStranPanel.SuspendLayout()
        CType(Me._objStranPB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_objOrodjaTS
        '
        Me._objOrodjaTS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._objTiskajTSB, Me._objNeposrednoTSB, Me._objIzvozTSDDB, Me.ToolStripSeparator1, Me._objNazajTSB, Me._objStranTSL, Me._objNaprejTSB, Me.ToolStripSeparator2, Me._objZapriTSB})
        Me._objOrodjaTS.Location = New System.Drawing.Point(0, 0)
        Me._objOrodjaTS.Name = "_objOrodjaTS"
        Me._objOrodjaTS.Size = New System.Drawing.Size(900, 25)
        Me._objOrodjaTS.TabIndex = 0
        '
        '_objTiskajTSB
        '
        Me._objTiskajTSB.Image = My.Resources.PrintHS
        Me._objTiskajTSB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._objTiskajTSB.Name = "_objTiskajTSB"
        Me._objTiskajTSB.Size = New System.Drawing.Size(60, 22)
        Me._objTiskajTSB.Text = "&Tiskaj"
        '
        '_objNeposrednoTSB
        '
        Me._objNeposrednoTSB.Name = "_objNeposrednoTSB"
        Me._objNeposrednoTSB.Text = "Tiskaj &neposredno"
        Me._objNeposrednoTSB.ToolTipText = "Besedilo strani naravnost na (matrični) tiskalnik"
        '
        '_objIzvozTSDDB
        '
        Me._objIzvozTSDDB.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {New System.Windows.Forms.ToolStripMenuItem("Excel (HTML)"), New System.Windows.Forms.ToolStripMenuItem("Excel (HTML z barvami)"), New System.Windows.Forms.ToolStripMenuItem("Excel"), New System.Windows.Forms.ToolStripMenuItem("Excel (stari izvoz)"), New System.Windows.Forms.ToolStripMenuItem("RTF"), New System.Windows.Forms.ToolStripMenuItem("RTF (tabela)"), New System.Windows.Forms.ToolStripMenuItem("Word"), New System.Windows.Forms.ToolStripMenuItem("PDF")})
        Me._objIzvozTSDDB.Name = "_objIzvozTSDDB"
        Me._objIzvozTSDDB.Text = "&Izvoz"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        '_objNazajTSB
        '
        Me._objNazajTSB.Name = "_objNazajTSB"
        Me._objNazajTSB.Size = New System.Drawing.Size(23, 22)
        Me._objNazajTSB.Text = "<"
        Me._objNazajTSB.ToolTipText = "Prejšnja stran"
        '
        '_objStranTSL
        '
        Me._objStranTSL.Name = "_objStranTSL"
        Me._objStranTSL.Size = New System.Drawing.Size(60, 22)
        Me._objStranTSL.Text = "Stran 1/1"
        '
        '_objNaprejTSB
        '
        Me._objNaprejTSB.Name = "_objNaprejTSB"
        Me._objNaprejTSB.Size = New System.Drawing.Size(23, 22)
        Me._objNaprejTSB.Text = ">"
        Me._objNaprejTSB.ToolTipText = "Naslednja stran"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        '_objZapriTSB
        '
        Me._objZapriTSB.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me._objZapriTSB.Image = My.Resources.Prekini_16x16
        Me._objZapriTSB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._objZapriTSB.Name = "_objZapriTSB"
        Me._objZapriTSB.Size = New System.Drawing.Size(60, 22)
        Me._objZapriTSB.Text = "&Zapri"
        '
        '_objStranPanel
        '
        Me._objStranPanel.AutoScroll = True
        Me._objStranPanel.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me._objStranPanel.Controls.Add(Me._objStranPB)
        Me._objStranPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me._objStranPanel.Location = New System.Drawing.Point(0, 25)
        Me._objStranPanel.Name = "_objStranPanel"
        Me._objStranPanel.Size = New System.Drawing.Size(900, 575)
        Me._objStranPanel.TabIndex = 1
        '
        '_objStranPB
        '
        Me._objStranPB.BackColor = System.Drawing.Color.White
        Me._objStranPB.Location = New System.Drawing.Point(10, 10)
        Me._objStranPB.Name = "_objStranPB"
        Me._objStranPB.Size = New System.Drawing.Size(794, 1123)
        Me._objStranPB.TabIndex = 0
        Me._objStranPB.TabStop = False
        '
        'HiBrowsePreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me._objStranPanel)
        Me.Controls.Add(Me._objOrodjaTS)
        Me.Name = "HiBrowsePreview"
        Me.Text = "Predogled"
        Me._objOrodjaTS.ResumeLayout(False)
        Me._objOrodjaTS.PerformLayout()
        Me._objStranPanel.ResumeLayout(False)
        CType(Me._objStranPB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents _objOrodjaTS As System.Windows.Forms.ToolStrip
    Friend WithEvents _objTiskajTSB As System.Windows.Forms.ToolStripButton
    Friend WithEvents _objNeposrednoTSB As System.Windows.Forms.ToolStripButton
    Friend WithEvents _objIzvozTSDDB As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _objNazajTSB As System.Windows.Forms.ToolStripButton
    Friend WithEvents _objStranTSL As System.Windows.Forms.ToolStripLabel
    Friend WithEvents _objNaprejTSB As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _objZapriTSB As System.Windows.Forms.ToolStripButton
    Friend WithEvents _objStranPanel As System.Windows.Forms.Panel
    Friend WithEvents _objStranPB As System.Windows.Forms.PictureBox
End Class
