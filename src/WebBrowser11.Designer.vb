<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WebBrowser11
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
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ButtonGo = New System.Windows.Forms.Button
        Me.ButtonBeri = New System.Windows.Forms.Button
        Me.ButtonNazaj = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.Location = New System.Drawing.Point(12, 34)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(951, 295)
        Me.WebBrowser1.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(13, 8)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(379, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "http://"
        '
        'ButtonGo
        '
        Me.ButtonGo.Location = New System.Drawing.Point(399, 8)
        Me.ButtonGo.Name = "ButtonGo"
        Me.ButtonGo.Size = New System.Drawing.Size(32, 23)
        Me.ButtonGo.TabIndex = 2
        Me.ButtonGo.Text = "-->"
        Me.ButtonGo.UseVisualStyleBackColor = True
        '
        'ButtonBeri
        '
        Me.ButtonBeri.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ButtonBeri.ForeColor = System.Drawing.Color.Red
        Me.ButtonBeri.Location = New System.Drawing.Point(481, 8)
        Me.ButtonBeri.Name = "ButtonBeri"
        Me.ButtonBeri.Size = New System.Drawing.Size(75, 23)
        Me.ButtonBeri.TabIndex = 3
        Me.ButtonBeri.Text = "Beri"
        Me.ButtonBeri.UseVisualStyleBackColor = True
        '
        'ButtonNazaj
        '
        Me.ButtonNazaj.Location = New System.Drawing.Point(562, 8)
        Me.ButtonNazaj.Name = "ButtonNazaj"
        Me.ButtonNazaj.Size = New System.Drawing.Size(75, 23)
        Me.ButtonNazaj.TabIndex = 4
        Me.ButtonNazaj.Text = "<-- Nazaj"
        Me.ButtonNazaj.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(437, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(38, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "<- ->"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'WebBrowser11
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(975, 341)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ButtonNazaj)
        Me.Controls.Add(Me.ButtonBeri)
        Me.Controls.Add(Me.ButtonGo)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Name = "WebBrowser11"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "WebBrowser"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonGo As System.Windows.Forms.Button
    Friend WithEvents ButtonBeri As System.Windows.Forms.Button
    Friend WithEvents ButtonNazaj As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
