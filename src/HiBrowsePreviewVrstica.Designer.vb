<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HiBrowsePreviewVrstica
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
        Me.Gumb0 = New System.Windows.Forms.Button()
        Me.Gumb1 = New System.Windows.Forms.Button()
        Me._objbtnBVsi = New System.Windows.Forms.Button()
        Me._objbtnFVsi = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Gumb0
        '
        Me.Gumb0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Gumb0.Location = New System.Drawing.Point(392, 208)
        Me.Gumb0.Name = "Gumb0"
        Me.Gumb0.Size = New System.Drawing.Size(112, 32)
        Me.Gumb0.TabIndex = 4
        Me.Gumb0.Text = "&Shrani"
        Me.Gumb0.UseVisualStyleBackColor = True
        '
        'Gumb1
        '
        Me.Gumb1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Gumb1.Location = New System.Drawing.Point(539, 208)
        Me.Gumb1.Name = "Gumb1"
        Me.Gumb1.Size = New System.Drawing.Size(112, 32)
        Me.Gumb1.TabIndex = 5
        Me.Gumb1.Text = "&Prekini"
        Me.Gumb1.UseVisualStyleBackColor = True
        '
        '_objbtnBVsi
        '
        Me._objbtnBVsi.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objbtnBVsi.Location = New System.Drawing.Point(98, 208)
        Me._objbtnBVsi.Name = "_objbtnBVsi"
        Me._objbtnBVsi.Size = New System.Drawing.Size(112, 32)
        Me._objbtnBVsi.TabIndex = 6
        Me._objbtnBVsi.Text = "B_Ozadja Vsi"
        Me._objbtnBVsi.UseVisualStyleBackColor = True
        '
        '_objbtnFVsi
        '
        Me._objbtnFVsi.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objbtnFVsi.Location = New System.Drawing.Point(227, 208)
        Me._objbtnFVsi.Name = "_objbtnFVsi"
        Me._objbtnFVsi.Size = New System.Drawing.Size(112, 32)
        Me._objbtnFVsi.TabIndex = 7
        Me._objbtnFVsi.Text = "B_Teksta Vsi"
        Me._objbtnFVsi.UseVisualStyleBackColor = True
        '
        'HiBrowsePreviewVrstica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(811, 266)
        Me.Controls.Add(Me._objbtnFVsi)
        Me.Controls.Add(Me._objbtnBVsi)
        Me.Controls.Add(Me.Gumb1)
        Me.Controls.Add(Me.Gumb0)
        Me.KeyPreview = True
        Me.Name = "HiBrowsePreviewVrstica"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Specifikacija vrstice"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Gumb0 As System.Windows.Forms.Button
    Friend WithEvents Gumb1 As System.Windows.Forms.Button
    Friend WithEvents _objbtnBVsi As System.Windows.Forms.Button
    Friend WithEvents _objbtnFVsi As System.Windows.Forms.Button
End Class
