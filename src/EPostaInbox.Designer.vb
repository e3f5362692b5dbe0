<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EPostaInbox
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EPostaInbox))
        Me._objDokumentBS = New System.Windows.Forms.BindingSource(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me._objInBoxDGV = New System.Windows.Forms.DataGridView()
        Me.Priponka = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Od = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Zadeva = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Prejeto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Za = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Body = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Priloga = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me._objBodyRTB = New System.Windows.Forms.RichTextBox()
        Me._objDokumentDGV = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me._objDokumentBN = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorMoveFirstItemSeznam = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorMoveLastItemSeznam = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ExcelSeznam = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me._objLetoKnjTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me._objFilterLBL = New System.Windows.Forms.ToolStripLabel()
        Me._objFilterComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me._objFilterTXTBox = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me._GumbPrekini = New System.Windows.Forms.Button()
        Me._GumbShrani = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        CType(Me._objDokumentBS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me._objInBoxDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._objDokumentDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me._objDokumentBN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._objDokumentBN.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me._objBodyRTB)
        Me.SplitContainer1.Panel1.Controls.Add(Me._objInBoxDGV)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.Controls.Add(Me._objDokumentDGV)
        Me.SplitContainer1.Size = New System.Drawing.Size(1096, 470)
        Me.SplitContainer1.SplitterDistance = 435
        Me.SplitContainer1.TabIndex = 6
        '
        '_objInBoxDGV
        '
        Me._objInBoxDGV.AllowUserToAddRows = False
        Me._objInBoxDGV.AllowUserToDeleteRows = False
        Me._objInBoxDGV.BackgroundColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me._objInBoxDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me._objInBoxDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me._objInBoxDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Priponka, Me.Od, Me.Zadeva, Me.Prejeto, Me.Za, Me.Body, Me.Priloga, Me.ID})
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me._objInBoxDGV.DefaultCellStyle = DataGridViewCellStyle21
        Me._objInBoxDGV.Dock = System.Windows.Forms.DockStyle.Top
        Me._objInBoxDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me._objInBoxDGV.Location = New System.Drawing.Point(0, 0)
        Me._objInBoxDGV.Name = "_objInBoxDGV"
        Me._objInBoxDGV.ReadOnly = True
        Me._objInBoxDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._objInBoxDGV.Size = New System.Drawing.Size(435, 250)
        Me._objInBoxDGV.TabIndex = 6
        '
        'Priponka
        '
        Me.Priponka.FillWeight = 5.0!
        Me.Priponka.HeaderText = "Pr."
        Me.Priponka.Name = "Priponka"
        Me.Priponka.ReadOnly = True
        Me.Priponka.Width = 50
        '
        'Od
        '
        Me.Od.HeaderText = "Od"
        Me.Od.Name = "Od"
        Me.Od.ReadOnly = True
        '
        'Zadeva
        '
        Me.Zadeva.HeaderText = "Zadeva"
        Me.Zadeva.Name = "Zadeva"
        Me.Zadeva.ReadOnly = True
        '
        'Prejeto
        '
        Me.Prejeto.FillWeight = 80.0!
        Me.Prejeto.HeaderText = "Prejeto"
        Me.Prejeto.Name = "Prejeto"
        Me.Prejeto.ReadOnly = True
        '
        'Za
        '
        Me.Za.HeaderText = "Za"
        Me.Za.Name = "Za"
        Me.Za.ReadOnly = True
        '
        'Body
        '
        Me.Body.HeaderText = "Body"
        Me.Body.Name = "Body"
        Me.Body.ReadOnly = True
        Me.Body.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Body.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Body.Visible = False
        '
        'Priloga
        '
        Me.Priloga.HeaderText = "Priloga"
        Me.Priloga.Name = "Priloga"
        Me.Priloga.ReadOnly = True
        Me.Priloga.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Priloga.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Priloga.Visible = False
        '
        'ID
        '
        Me.ID.HeaderText = "ID"
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        '
        '_objBodyRTB
        '
        Me._objBodyRTB.Dock = System.Windows.Forms.DockStyle.Fill
        Me._objBodyRTB.Location = New System.Drawing.Point(0, 0)
        Me._objBodyRTB.Name = "_objBodyRTB"
        Me._objBodyRTB.Size = New System.Drawing.Size(435, 470)
        Me._objBodyRTB.TabIndex = 5
        Me._objBodyRTB.Text = ""
        '
        '_objDokumentDGV
        '
        Me._objDokumentDGV.AllowUserToAddRows = False
        Me._objDokumentDGV.AllowUserToDeleteRows = False
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._objDokumentDGV.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle22
        Me._objDokumentDGV.CausesValidation = False
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me._objDokumentDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle23
        Me._objDokumentDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me._objDokumentDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me._objDokumentDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me._objDokumentDGV.Location = New System.Drawing.Point(0, 0)
        Me._objDokumentDGV.Name = "_objDokumentDGV"
        Me._objDokumentDGV.ReadOnly = True
        Me._objDokumentDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._objDokumentDGV.Size = New System.Drawing.Size(657, 470)
        Me._objDokumentDGV.TabIndex = 124
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me._objDokumentBN)
        Me.Panel1.Controls.Add(Me._GumbPrekini)
        Me.Panel1.Controls.Add(Me._GumbShrani)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 470)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1096, 31)
        Me.Panel1.TabIndex = 7
        '
        '_objDokumentBN
        '
        Me._objDokumentBN.AddNewItem = Nothing
        Me._objDokumentBN.AutoSize = False
        Me._objDokumentBN.BindingSource = Me._objDokumentBS
        Me._objDokumentBN.CountItem = Nothing
        Me._objDokumentBN.CountItemFormat = "od {0}"
        Me._objDokumentBN.DeleteItem = Nothing
        Me._objDokumentBN.Dock = System.Windows.Forms.DockStyle.None
        Me._objDokumentBN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItemSeznam, Me.BindingNavigatorSeparator, Me.BindingNavigatorSeparator1, Me.BindingNavigatorPositionItem, Me.BindingNavigatorMoveLastItemSeznam, Me.BindingNavigatorSeparator2, Me.ToolStripSeparator1, Me.ToolStripLabel2, Me.ToolStripTextBox1, Me.ExcelSeznam, Me.ToolStripLabel3, Me._objLetoKnjTextBox, Me._objFilterLBL, Me._objFilterComboBox1, Me._objFilterTXTBox, Me.ToolStripButton7})
        Me._objDokumentBN.Location = New System.Drawing.Point(354, 3)
        Me._objDokumentBN.MoveFirstItem = Me.BindingNavigatorMoveFirstItemSeznam
        Me._objDokumentBN.MoveLastItem = Me.BindingNavigatorMoveLastItemSeznam
        Me._objDokumentBN.MoveNextItem = Nothing
        Me._objDokumentBN.MovePreviousItem = Nothing
        Me._objDokumentBN.Name = "_objDokumentBN"
        Me._objDokumentBN.PositionItem = Me.BindingNavigatorPositionItem
        Me._objDokumentBN.Size = New System.Drawing.Size(1025, 25)
        Me._objDokumentBN.TabIndex = 126
        Me._objDokumentBN.Text = "BindingNavigator1"
        '
        'BindingNavigatorMoveFirstItemSeznam
        '
        Me.BindingNavigatorMoveFirstItemSeznam.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.BindingNavigatorMoveFirstItemSeznam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItemSeznam.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItemSeznam.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItemSeznam.Name = "BindingNavigatorMoveFirstItemSeznam"
        Me.BindingNavigatorMoveFirstItemSeznam.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItemSeznam.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItemSeznam.Text = "Move first"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(20, 23)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Current position"
        '
        'BindingNavigatorMoveLastItemSeznam
        '
        Me.BindingNavigatorMoveLastItemSeznam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItemSeznam.Image = CType(resources.GetObject("BindingNavigatorMoveLastItemSeznam.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItemSeznam.Name = "BindingNavigatorMoveLastItemSeznam"
        Me.BindingNavigatorMoveLastItemSeznam.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItemSeznam.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItemSeznam.Text = "Move last"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator1.Visible = False
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.Red
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripLabel2.Text = "Iskalno polje"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.AutoSize = False
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(150, 23)
        '
        'ExcelSeznam
        '
        Me.ExcelSeznam.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ExcelSeznam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExcelSeznam.Image = CType(resources.GetObject("ExcelSeznam.Image"), System.Drawing.Image)
        Me.ExcelSeznam.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExcelSeznam.Name = "ExcelSeznam"
        Me.ExcelSeznam.Size = New System.Drawing.Size(23, 22)
        Me.ExcelSeznam.Text = "Excel"
        Me.ExcelSeznam.ToolTipText = "Izvoz seznama v Excel"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(67, 22)
        Me.ToolStripLabel3.Text = "Leto  knj."
        '
        '_objLetoKnjTextBox
        '
        Me._objLetoKnjTextBox.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objLetoKnjTextBox.ForeColor = System.Drawing.Color.Red
        Me._objLetoKnjTextBox.Name = "_objLetoKnjTextBox"
        Me._objLetoKnjTextBox.Size = New System.Drawing.Size(40, 25)
        '
        '_objFilterLBL
        '
        Me._objFilterLBL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objFilterLBL.Name = "_objFilterLBL"
        Me._objFilterLBL.Size = New System.Drawing.Size(36, 22)
        Me._objFilterLBL.Text = "Filter"
        '
        '_objFilterComboBox1
        '
        Me._objFilterComboBox1.Name = "_objFilterComboBox1"
        Me._objFilterComboBox1.Size = New System.Drawing.Size(121, 25)
        '
        '_objFilterTXTBox
        '
        Me._objFilterTXTBox.AutoSize = False
        Me._objFilterTXTBox.Name = "_objFilterTXTBox"
        Me._objFilterTXTBox.Size = New System.Drawing.Size(100, 25)
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton7.Text = "ToolStripButton7"
        '
        '_GumbPrekini
        '
        Me._GumbPrekini.AllowDrop = True
        Me._GumbPrekini.CausesValidation = False
        Me._GumbPrekini.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._GumbPrekini.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._GumbPrekini.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._GumbPrekini.Location = New System.Drawing.Point(180, 5)
        Me._GumbPrekini.Name = "_GumbPrekini"
        Me._GumbPrekini.Size = New System.Drawing.Size(171, 25)
        Me._GumbPrekini.TabIndex = 113
        Me._GumbPrekini.Text = "Pre&kini"
        Me._GumbPrekini.UseVisualStyleBackColor = True
        '
        '_GumbShrani
        '
        Me._GumbShrani.AutoEllipsis = True
        Me._GumbShrani.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._GumbShrani.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._GumbShrani.Location = New System.Drawing.Point(3, 5)
        Me._GumbShrani.Name = "_GumbShrani"
        Me._GumbShrani.Size = New System.Drawing.Size(171, 25)
        Me._GumbShrani.TabIndex = 112
        Me._GumbShrani.Text = "&Prenesi v bazo"
        Me._GumbShrani.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.SplitContainer1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1096, 470)
        Me.Panel2.TabIndex = 8
        '
        'EPostaInbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1096, 501)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "EPostaInbox"
        Me.Text = "EPostaInbox"
        CType(Me._objDokumentBS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me._objInBoxDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._objDokumentDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me._objDokumentBN, System.ComponentModel.ISupportInitialize).EndInit()
        Me._objDokumentBN.ResumeLayout(False)
        Me._objDokumentBN.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _objDokumentBS As System.Windows.Forms.BindingSource
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents _objBodyRTB As System.Windows.Forms.RichTextBox
    Friend WithEvents _objDokumentDGV As System.Windows.Forms.DataGridView
    Friend WithEvents _objInBoxDGV As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents _GumbPrekini As System.Windows.Forms.Button
    Public WithEvents _GumbShrani As System.Windows.Forms.Button
    Friend WithEvents _objDokumentBN As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveLastItemSeznam As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ExcelSeznam As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents _objLetoKnjTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents _objFilterLBL As System.Windows.Forms.ToolStripLabel
    Friend WithEvents _objFilterComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents _objFilterTXTBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItemSeznam As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Priponka As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Od As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Zadeva As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Prejeto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Za As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Body As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Priloga As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
