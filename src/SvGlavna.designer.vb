<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SvGlavna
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.HiText1 = New CynoTia.HiText()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.HiText1)
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 498)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(224, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(253, 498)
        Me.Panel2.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Location = New System.Drawing.Point(492, 13)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(200, 497)
        Me.Panel3.TabIndex = 2
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(13, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(171, 150)
        Me.DataGridView1.TabIndex = 0
        '
        'HiText1
        '
        Me.HiText1._CheckBox = False
        Me.HiText1._Enabled = True
        Me.HiText1._F3DetaljiUserSP = Nothing
        Me.HiText1._F3Orderby = Nothing
        Me.HiText1._Index = 0
        Me.HiText1._Init = Nothing
        Me.HiText1._JeDatum = False
        Me.HiText1._JeUra = False
        Me.HiText1._NajvecjaDolzina = 32767
        Me.HiText1._NumberFormat = Nothing
        Me.HiText1._Opis = "Kilometri"
        Me.HiText1._OpisSifre = "uOpisSifre"
        Me.HiText1._Pomoc = Nothing
        Me.HiText1._Poravnava = CType(0, Short)
        Me.HiText1._Select = ""
        Me.HiText1._Sifrant = Nothing
        Me.HiText1._SirinaOpisa = 50
        Me.HiText1._SirinaOpisaPolja = 100
        Me.HiText1._SirinaVnosa = 50
        Me.HiText1._StaraVred = Nothing
        Me.HiText1._SteviloDecimalk = CType(0, Short)
        Me.HiText1._VrniOpis = Nothing
        Me.HiText1._VrniPolje = Nothing
        Me.HiText1._Vsebina = ""
        Me.HiText1.Location = New System.Drawing.Point(13, 201)
        Me.HiText1.Margin = New System.Windows.Forms.Padding(0)
        Me.HiText1.Name = "HiText1"
        Me.HiText1.Size = New System.Drawing.Size(422, 22)
        Me.HiText1.TabIndex = 1
        '
        'SvGlavna
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(717, 522)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "SvGlavna"
        Me.Text = "SvGlavna"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents HiText1 As HiText
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
End Class
