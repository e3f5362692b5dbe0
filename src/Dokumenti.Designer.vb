Partial Class Dokumenti
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me._TabControl = New System.Windows.Forms.TabControl
        Me._Dokument = New System.Windows.Forms.TabPage
        Me._objMonthCalendar = New System.Windows.Forms.MonthCalendar
        Me._objPanelGumbDOK = New System.Windows.Forms.Panel
        Me._objPanelDok = New System.Windows.Forms.Panel
        Me._objBtnPlac = New System.Windows.Forms.Button
        Me._objAkontacDGV = New System.Windows.Forms.DataGridView
        Me._objSumAKONTACIJE = New System.Windows.Forms.ListView
        Me._objBTBrisiVse = New System.Windows.Forms.Button
        Me._objSumVrstice = New System.Windows.Forms.ListView
        Me._objSumeLV = New System.Windows.Forms.ListView
        Me._objPostavkeDGV = New System.Windows.Forms.DataGridView
        Me._objPostavkeBindingNav = New System.Windows.Forms.BindingNavigator(Me.components)
        Me._objPostavkeNovaVrsticaBN = New System.Windows.Forms.ToolStripButton
        Me._objPostavkeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingNavigatorCountItem1 = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorDeleteItem1 = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveFirstItem1 = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMovePreviousItem1 = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorPositionItem1 = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMoveNextItem1 = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveLastItem1 = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.Excel = New System.Windows.Forms.ToolStripButton
        Me._objBTNGen = New System.Windows.Forms.Button
        Me._objBTNSarze = New System.Windows.Forms.Button
        Me._objBTNIntrast = New System.Windows.Forms.Button
        Me._objBTNNalepke = New System.Windows.Forms.Button
        Me._objBTNObnovi = New System.Windows.Forms.Button
        Me._objBTNPrilepi = New System.Windows.Forms.Button
        Me._objBTNKopi = New System.Windows.Forms.Button
        Me._objBTNIzberi = New System.Windows.Forms.Button
        Me._objBTNVrini = New System.Windows.Forms.Button
        Me._objBTNBrisi = New System.Windows.Forms.Button
        Me._objBTNUredi = New System.Windows.Forms.Button
        Me._Seznam = New System.Windows.Forms.TabPage
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me._objSeznamDGV = New System.Windows.Forms.DataGridView
        Me._objAktontLW = New System.Windows.Forms.ListView
        Me.ListView1 = New System.Windows.Forms.ListView
        Me._objPanelGumbSez = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me._objSeznamBindingNav = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton
        Me._objSeznamBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveFirstItemSeznam = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMovePreviousItemSeznam = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMoveNextItemSeznam = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveLastItemSeznam = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox
        Me.ExcelSeznam = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel
        Me._objLetoKnjTextBox = New System.Windows.Forms.ToolStripTextBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton7Nov = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton8Seznam = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton9Shrani = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton10Tiskaj = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton11Predogled = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton12Pomoc = New System.Windows.Forms.ToolStripButton
        Me._objAkontacBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me._TabControl.SuspendLayout()
        Me._Dokument.SuspendLayout()
        Me._objPanelDok.SuspendLayout()
        CType(Me._objAkontacDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._objPostavkeDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._objPostavkeBindingNav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._objPostavkeBindingNav.SuspendLayout()
        CType(Me._objPostavkeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Seznam.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me._objSeznamDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._objPanelGumbSez.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._objSeznamBindingNav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._objSeznamBindingNav.SuspendLayout()
        CType(Me._objSeznamBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me._objAkontacBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_TabControl
        '
        Me._TabControl.AllowDrop = True
        Me._TabControl.CausesValidation = False
        Me._TabControl.Controls.Add(Me._Dokument)
        Me._TabControl.Controls.Add(Me._Seznam)
        Me._TabControl.Cursor = System.Windows.Forms.Cursors.Default
        Me._TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me._TabControl.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._TabControl.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me._TabControl.ItemSize = New System.Drawing.Size(300, 30)
        Me._TabControl.Location = New System.Drawing.Point(0, 0)
        Me._TabControl.Margin = New System.Windows.Forms.Padding(0)
        Me._TabControl.Multiline = True
        Me._TabControl.Name = "_TabControl"
        Me._TabControl.Padding = New System.Drawing.Point(0, 0)
        Me._TabControl.SelectedIndex = 0
        Me._TabControl.ShowToolTips = True
        Me._TabControl.Size = New System.Drawing.Size(921, 707)
        Me._TabControl.TabIndex = 0
        Me._TabControl.TabStop = False
        '
        '_Dokument
        '
        Me._Dokument.BackColor = System.Drawing.Color.Transparent
        Me._Dokument.Controls.Add(Me._objMonthCalendar)
        Me._Dokument.Controls.Add(Me._objPanelGumbDOK)
        Me._Dokument.Controls.Add(Me._objPanelDok)
        Me._Dokument.Location = New System.Drawing.Point(4, 34)
        Me._Dokument.Margin = New System.Windows.Forms.Padding(0)
        Me._Dokument.Name = "_Dokument"
        Me._Dokument.Size = New System.Drawing.Size(913, 669)
        Me._Dokument.TabIndex = 0
        Me._Dokument.Text = "Dokument"
        Me._Dokument.UseVisualStyleBackColor = True
        '
        '_objMonthCalendar
        '
        Me._objMonthCalendar.Location = New System.Drawing.Point(72, 7)
        Me._objMonthCalendar.Name = "_objMonthCalendar"
        Me._objMonthCalendar.TabIndex = 52
        Me._objMonthCalendar.Visible = False
        '
        '_objPanelGumbDOK
        '
        Me._objPanelGumbDOK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objPanelGumbDOK.AutoSize = True
        Me._objPanelGumbDOK.Location = New System.Drawing.Point(-3, 612)
        Me._objPanelGumbDOK.Name = "_objPanelGumbDOK"
        Me._objPanelGumbDOK.Size = New System.Drawing.Size(919, 57)
        Me._objPanelGumbDOK.TabIndex = 51
        '
        '_objPanelDok
        '
        Me._objPanelDok.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objPanelDok.BackColor = System.Drawing.Color.Transparent
        Me._objPanelDok.Controls.Add(Me._objBtnPlac)
        Me._objPanelDok.Controls.Add(Me._objAkontacDGV)
        Me._objPanelDok.Controls.Add(Me._objSumAKONTACIJE)
        Me._objPanelDok.Controls.Add(Me._objBTBrisiVse)
        Me._objPanelDok.Controls.Add(Me._objSumVrstice)
        Me._objPanelDok.Controls.Add(Me._objSumeLV)
        Me._objPanelDok.Controls.Add(Me._objPostavkeDGV)
        Me._objPanelDok.Controls.Add(Me._objPostavkeBindingNav)
        Me._objPanelDok.Controls.Add(Me._objBTNGen)
        Me._objPanelDok.Controls.Add(Me._objBTNSarze)
        Me._objPanelDok.Controls.Add(Me._objBTNIntrast)
        Me._objPanelDok.Controls.Add(Me._objBTNNalepke)
        Me._objPanelDok.Controls.Add(Me._objBTNObnovi)
        Me._objPanelDok.Controls.Add(Me._objBTNPrilepi)
        Me._objPanelDok.Controls.Add(Me._objBTNKopi)
        Me._objPanelDok.Controls.Add(Me._objBTNIzberi)
        Me._objPanelDok.Controls.Add(Me._objBTNVrini)
        Me._objPanelDok.Controls.Add(Me._objBTNBrisi)
        Me._objPanelDok.Controls.Add(Me._objBTNUredi)
        Me._objPanelDok.Location = New System.Drawing.Point(0, 3)
        Me._objPanelDok.Name = "_objPanelDok"
        Me._objPanelDok.Size = New System.Drawing.Size(919, 594)
        Me._objPanelDok.TabIndex = 50
        '
        '_objBtnPlac
        '
        Me._objBtnPlac.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBtnPlac.Location = New System.Drawing.Point(848, 255)
        Me._objBtnPlac.Name = "_objBtnPlac"
        Me._objBtnPlac.Size = New System.Drawing.Size(72, 23)
        Me._objBtnPlac.TabIndex = 104
        Me._objBtnPlac.TabStop = False
        Me._objBtnPlac.Text = "Plačila"
        Me._objBtnPlac.UseVisualStyleBackColor = True
        '
        '_objAkontacDGV
        '
        Me._objAkontacDGV.AllowUserToDeleteRows = False
        Me._objAkontacDGV.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._objAkontacDGV.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me._objAkontacDGV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objAkontacDGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        Me._objAkontacDGV.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken
        Me._objAkontacDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me._objAkontacDGV.Location = New System.Drawing.Point(605, 1)
        Me._objAkontacDGV.Name = "_objAkontacDGV"
        Me._objAkontacDGV.ReadOnly = True
        Me._objAkontacDGV.RowHeadersWidth = 25
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Blue
        Me._objAkontacDGV.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me._objAkontacDGV.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me._objAkontacDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._objAkontacDGV.Size = New System.Drawing.Size(242, 194)
        Me._objAkontacDGV.StandardTab = True
        Me._objAkontacDGV.TabIndex = 103
        Me._objAkontacDGV.Visible = False
        '
        '_objSumAKONTACIJE
        '
        Me._objSumAKONTACIJE.BackColor = System.Drawing.SystemColors.Info
        Me._objSumAKONTACIJE.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objSumAKONTACIJE.GridLines = True
        Me._objSumAKONTACIJE.Location = New System.Drawing.Point(306, 497)
        Me._objSumAKONTACIJE.Name = "_objSumAKONTACIJE"
        Me._objSumAKONTACIJE.Size = New System.Drawing.Size(481, 40)
        Me._objSumAKONTACIJE.TabIndex = 102
        Me._objSumAKONTACIJE.TabStop = False
        Me._objSumAKONTACIJE.UseCompatibleStateImageBehavior = False
        Me._objSumAKONTACIJE.View = System.Windows.Forms.View.Details
        Me._objSumAKONTACIJE.Visible = False
        '
        '_objBTBrisiVse
        '
        Me._objBTBrisiVse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTBrisiVse.Location = New System.Drawing.Point(847, 151)
        Me._objBTBrisiVse.Name = "_objBTBrisiVse"
        Me._objBTBrisiVse.Size = New System.Drawing.Size(72, 23)
        Me._objBTBrisiVse.TabIndex = 101
        Me._objBTBrisiVse.TabStop = False
        Me._objBTBrisiVse.Text = "Briši vse"
        Me._objBTBrisiVse.UseVisualStyleBackColor = True
        '
        '_objSumVrstice
        '
        Me._objSumVrstice.BackColor = System.Drawing.SystemColors.Info
        Me._objSumVrstice.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objSumVrstice.GridLines = True
        Me._objSumVrstice.Location = New System.Drawing.Point(6, 497)
        Me._objSumVrstice.Name = "_objSumVrstice"
        Me._objSumVrstice.Size = New System.Drawing.Size(481, 40)
        Me._objSumVrstice.TabIndex = 15
        Me._objSumVrstice.TabStop = False
        Me._objSumVrstice.UseCompatibleStateImageBehavior = False
        Me._objSumVrstice.View = System.Windows.Forms.View.Details
        '
        '_objSumeLV
        '
        Me._objSumeLV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objSumeLV.BackColor = System.Drawing.SystemColors.Info
        Me._objSumeLV.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objSumeLV.FullRowSelect = True
        Me._objSumeLV.GridLines = True
        Me._objSumeLV.Location = New System.Drawing.Point(742, 494)
        Me._objSumeLV.Margin = New System.Windows.Forms.Padding(0)
        Me._objSumeLV.Name = "_objSumeLV"
        Me._objSumeLV.Size = New System.Drawing.Size(105, 40)
        Me._objSumeLV.TabIndex = 14
        Me._objSumeLV.TabStop = False
        Me._objSumeLV.UseCompatibleStateImageBehavior = False
        Me._objSumeLV.View = System.Windows.Forms.View.Details
        '
        '_objPostavkeDGV
        '
        Me._objPostavkeDGV.AllowUserToDeleteRows = False
        Me._objPostavkeDGV.AllowUserToOrderColumns = True
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._objPostavkeDGV.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me._objPostavkeDGV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objPostavkeDGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        Me._objPostavkeDGV.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken
        Me._objPostavkeDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me._objPostavkeDGV.Location = New System.Drawing.Point(0, 1)
        Me._objPostavkeDGV.Name = "_objPostavkeDGV"
        Me._objPostavkeDGV.ReadOnly = True
        Me._objPostavkeDGV.RowHeadersWidth = 25
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Blue
        Me._objPostavkeDGV.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me._objPostavkeDGV.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me._objPostavkeDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._objPostavkeDGV.Size = New System.Drawing.Size(599, 194)
        Me._objPostavkeDGV.StandardTab = True
        Me._objPostavkeDGV.TabIndex = 100
        '
        '_objPostavkeBindingNav
        '
        Me._objPostavkeBindingNav.AddNewItem = Me._objPostavkeNovaVrsticaBN
        Me._objPostavkeBindingNav.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objPostavkeBindingNav.AutoSize = False
        Me._objPostavkeBindingNav.BindingSource = Me._objPostavkeBindingSource
        Me._objPostavkeBindingNav.CountItem = Me.BindingNavigatorCountItem1
        Me._objPostavkeBindingNav.CountItemFormat = "od {0}"
        Me._objPostavkeBindingNav.DeleteItem = Me.BindingNavigatorDeleteItem1
        Me._objPostavkeBindingNav.Dock = System.Windows.Forms.DockStyle.None
        Me._objPostavkeBindingNav.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem1, Me.BindingNavigatorMovePreviousItem1, Me.BindingNavigatorSeparator3, Me.BindingNavigatorPositionItem1, Me.BindingNavigatorCountItem1, Me.BindingNavigatorSeparator4, Me.BindingNavigatorMoveNextItem1, Me.BindingNavigatorMoveLastItem1, Me.BindingNavigatorSeparator5, Me._objPostavkeNovaVrsticaBN, Me.BindingNavigatorDeleteItem1, Me.Excel})
        Me._objPostavkeBindingNav.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me._objPostavkeBindingNav.Location = New System.Drawing.Point(868, 373)
        Me._objPostavkeBindingNav.MoveFirstItem = Me.BindingNavigatorMoveFirstItem1
        Me._objPostavkeBindingNav.MoveLastItem = Me.BindingNavigatorMoveLastItem1
        Me._objPostavkeBindingNav.MoveNextItem = Me.BindingNavigatorMoveNextItem1
        Me._objPostavkeBindingNav.MovePreviousItem = Me.BindingNavigatorMovePreviousItem1
        Me._objPostavkeBindingNav.Name = "_objPostavkeBindingNav"
        Me._objPostavkeBindingNav.PositionItem = Me.BindingNavigatorPositionItem1
        Me._objPostavkeBindingNav.Size = New System.Drawing.Size(43, 220)
        Me._objPostavkeBindingNav.TabIndex = 99
        Me._objPostavkeBindingNav.Text = "BindingNavigator1"
        Me._objPostavkeBindingNav.Visible = False
        '
        '_objPostavkeNovaVrsticaBN
        '
        Me._objPostavkeNovaVrsticaBN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me._objPostavkeNovaVrsticaBN.Name = "_objPostavkeNovaVrsticaBN"
        Me._objPostavkeNovaVrsticaBN.RightToLeftAutoMirrorImage = True
        Me._objPostavkeNovaVrsticaBN.Size = New System.Drawing.Size(41, 4)
        Me._objPostavkeNovaVrsticaBN.Text = "of {0}"
        Me._objPostavkeNovaVrsticaBN.Visible = False
        '
        'BindingNavigatorCountItem1
        '
        Me.BindingNavigatorCountItem1.Name = "BindingNavigatorCountItem1"
        Me.BindingNavigatorCountItem1.Size = New System.Drawing.Size(41, 13)
        Me.BindingNavigatorCountItem1.Text = "od {0}"
        Me.BindingNavigatorCountItem1.ToolTipText = "Skupno število postavk"
        '
        'BindingNavigatorDeleteItem1
        '
        Me.BindingNavigatorDeleteItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem1.Enabled = False
        Me.BindingNavigatorDeleteItem1.Name = "BindingNavigatorDeleteItem1"
        Me.BindingNavigatorDeleteItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem1.Size = New System.Drawing.Size(41, 4)
        Me.BindingNavigatorDeleteItem1.Text = "Delete"
        Me.BindingNavigatorDeleteItem1.Visible = False
        '
        'BindingNavigatorMoveFirstItem1
        '
        Me.BindingNavigatorMoveFirstItem1.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.BindingNavigatorMoveFirstItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem1.Name = "BindingNavigatorMoveFirstItem1"
        Me.BindingNavigatorMoveFirstItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem1.Size = New System.Drawing.Size(41, 4)
        Me.BindingNavigatorMoveFirstItem1.Text = "Move first"
        '
        'BindingNavigatorMovePreviousItem1
        '
        Me.BindingNavigatorMovePreviousItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem1.Name = "BindingNavigatorMovePreviousItem1"
        Me.BindingNavigatorMovePreviousItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem1.Size = New System.Drawing.Size(41, 4)
        Me.BindingNavigatorMovePreviousItem1.Text = "Move previous"
        '
        'BindingNavigatorSeparator3
        '
        Me.BindingNavigatorSeparator3.Name = "BindingNavigatorSeparator3"
        Me.BindingNavigatorSeparator3.Size = New System.Drawing.Size(41, 6)
        '
        'BindingNavigatorPositionItem1
        '
        Me.BindingNavigatorPositionItem1.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem1.AutoSize = False
        Me.BindingNavigatorPositionItem1.Name = "BindingNavigatorPositionItem1"
        Me.BindingNavigatorPositionItem1.Size = New System.Drawing.Size(50, 21)
        Me.BindingNavigatorPositionItem1.Text = "0"
        Me.BindingNavigatorPositionItem1.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.BindingNavigatorPositionItem1.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator4
        '
        Me.BindingNavigatorSeparator4.Name = "BindingNavigatorSeparator4"
        Me.BindingNavigatorSeparator4.Size = New System.Drawing.Size(41, 6)
        '
        'BindingNavigatorMoveNextItem1
        '
        Me.BindingNavigatorMoveNextItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem1.Name = "BindingNavigatorMoveNextItem1"
        Me.BindingNavigatorMoveNextItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem1.Size = New System.Drawing.Size(41, 4)
        Me.BindingNavigatorMoveNextItem1.Text = "Move next"
        '
        'BindingNavigatorMoveLastItem1
        '
        Me.BindingNavigatorMoveLastItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem1.Name = "BindingNavigatorMoveLastItem1"
        Me.BindingNavigatorMoveLastItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem1.Size = New System.Drawing.Size(41, 4)
        Me.BindingNavigatorMoveLastItem1.Text = "Move last"
        '
        'BindingNavigatorSeparator5
        '
        Me.BindingNavigatorSeparator5.Name = "BindingNavigatorSeparator5"
        Me.BindingNavigatorSeparator5.Size = New System.Drawing.Size(41, 6)
        '
        'Excel
        '
        Me.Excel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Excel.Image = My.Resources.Resources.Excel
        Me.Excel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Excel.Name = "Excel"
        Me.Excel.Size = New System.Drawing.Size(41, 20)
        Me.Excel.Text = "Excel"
        Me.Excel.ToolTipText = "Izvoz tabele v Excel"
        '
        '_objBTNGen
        '
        Me._objBTNGen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNGen.Location = New System.Drawing.Point(847, 235)
        Me._objBTNGen.Name = "_objBTNGen"
        Me._objBTNGen.Size = New System.Drawing.Size(72, 23)
        Me._objBTNGen.TabIndex = 12
        Me._objBTNGen.TabStop = False
        Me._objBTNGen.Text = "Gen.Sarz"
        Me._objBTNGen.UseVisualStyleBackColor = True
        '
        '_objBTNSarze
        '
        Me._objBTNSarze.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNSarze.Location = New System.Drawing.Point(847, 214)
        Me._objBTNSarze.Name = "_objBTNSarze"
        Me._objBTNSarze.Size = New System.Drawing.Size(72, 23)
        Me._objBTNSarze.TabIndex = 11
        Me._objBTNSarze.TabStop = False
        Me._objBTNSarze.Text = "Sarza"
        Me._objBTNSarze.UseVisualStyleBackColor = True
        '
        '_objBTNIntrast
        '
        Me._objBTNIntrast.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNIntrast.Location = New System.Drawing.Point(846, 193)
        Me._objBTNIntrast.Name = "_objBTNIntrast"
        Me._objBTNIntrast.Size = New System.Drawing.Size(72, 23)
        Me._objBTNIntrast.TabIndex = 10
        Me._objBTNIntrast.TabStop = False
        Me._objBTNIntrast.Text = "Intrast."
        Me._objBTNIntrast.UseVisualStyleBackColor = True
        '
        '_objBTNNalepke
        '
        Me._objBTNNalepke.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNNalepke.Image = My.Resources.Resources.BarCodeHS
        Me._objBTNNalepke.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._objBTNNalepke.Location = New System.Drawing.Point(847, 172)
        Me._objBTNNalepke.Name = "_objBTNNalepke"
        Me._objBTNNalepke.Size = New System.Drawing.Size(72, 23)
        Me._objBTNNalepke.TabIndex = 9
        Me._objBTNNalepke.TabStop = False
        Me._objBTNNalepke.Text = "Nalepke"
        Me._objBTNNalepke.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._objBTNNalepke.UseVisualStyleBackColor = True
        '
        '_objBTNObnovi
        '
        Me._objBTNObnovi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNObnovi.Image = My.Resources.Resources.Edit_UndoHS
        Me._objBTNObnovi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._objBTNObnovi.Location = New System.Drawing.Point(847, 130)
        Me._objBTNObnovi.Name = "_objBTNObnovi"
        Me._objBTNObnovi.Size = New System.Drawing.Size(72, 23)
        Me._objBTNObnovi.TabIndex = 8
        Me._objBTNObnovi.TabStop = False
        Me._objBTNObnovi.Text = "Obnovi"
        Me._objBTNObnovi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._objBTNObnovi.UseVisualStyleBackColor = True
        '
        '_objBTNPrilepi
        '
        Me._objBTNPrilepi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNPrilepi.Image = My.Resources.Resources.PasteHS
        Me._objBTNPrilepi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._objBTNPrilepi.Location = New System.Drawing.Point(847, 109)
        Me._objBTNPrilepi.Name = "_objBTNPrilepi"
        Me._objBTNPrilepi.Size = New System.Drawing.Size(72, 23)
        Me._objBTNPrilepi.TabIndex = 7
        Me._objBTNPrilepi.TabStop = False
        Me._objBTNPrilepi.Text = "Prilepi"
        Me._objBTNPrilepi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._objBTNPrilepi.UseVisualStyleBackColor = True
        '
        '_objBTNKopi
        '
        Me._objBTNKopi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNKopi.Image = My.Resources.Resources.CopyHS
        Me._objBTNKopi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._objBTNKopi.Location = New System.Drawing.Point(847, 87)
        Me._objBTNKopi.Name = "_objBTNKopi"
        Me._objBTNKopi.Size = New System.Drawing.Size(72, 23)
        Me._objBTNKopi.TabIndex = 6
        Me._objBTNKopi.TabStop = False
        Me._objBTNKopi.Text = "Kopiraj"
        Me._objBTNKopi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._objBTNKopi.UseVisualStyleBackColor = True
        '
        '_objBTNIzberi
        '
        Me._objBTNIzberi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNIzberi.Location = New System.Drawing.Point(847, 66)
        Me._objBTNIzberi.Name = "_objBTNIzberi"
        Me._objBTNIzberi.Size = New System.Drawing.Size(72, 23)
        Me._objBTNIzberi.TabIndex = 5
        Me._objBTNIzberi.TabStop = False
        Me._objBTNIzberi.Text = "Izberi"
        Me._objBTNIzberi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._objBTNIzberi.UseVisualStyleBackColor = True
        '
        '_objBTNVrini
        '
        Me._objBTNVrini.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNVrini.Image = My.Resources.Resources.AddTableHS
        Me._objBTNVrini.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._objBTNVrini.Location = New System.Drawing.Point(847, 44)
        Me._objBTNVrini.Name = "_objBTNVrini"
        Me._objBTNVrini.Size = New System.Drawing.Size(72, 23)
        Me._objBTNVrini.TabIndex = 4
        Me._objBTNVrini.TabStop = False
        Me._objBTNVrini.Text = "Vrini"
        Me._objBTNVrini.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._objBTNVrini.UseVisualStyleBackColor = True
        '
        '_objBTNBrisi
        '
        Me._objBTNBrisi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNBrisi.Image = My.Resources.Resources.DeleteHS
        Me._objBTNBrisi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._objBTNBrisi.Location = New System.Drawing.Point(847, 23)
        Me._objBTNBrisi.Name = "_objBTNBrisi"
        Me._objBTNBrisi.Size = New System.Drawing.Size(72, 23)
        Me._objBTNBrisi.TabIndex = 3
        Me._objBTNBrisi.TabStop = False
        Me._objBTNBrisi.Text = "Briši"
        Me._objBTNBrisi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._objBTNBrisi.UseVisualStyleBackColor = True
        '
        '_objBTNUredi
        '
        Me._objBTNUredi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objBTNUredi.Image = My.Resources.Resources.EditCodeHS
        Me._objBTNUredi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._objBTNUredi.Location = New System.Drawing.Point(847, 1)
        Me._objBTNUredi.Name = "_objBTNUredi"
        Me._objBTNUredi.Size = New System.Drawing.Size(72, 23)
        Me._objBTNUredi.TabIndex = 1
        Me._objBTNUredi.TabStop = False
        Me._objBTNUredi.Text = "&Uredi"
        Me._objBTNUredi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._objBTNUredi.UseVisualStyleBackColor = True
        '
        '_Seznam
        '
        Me._Seznam.AllowDrop = True
        Me._Seznam.AutoScroll = True
        Me._Seznam.BackColor = System.Drawing.Color.Transparent
        Me._Seznam.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me._Seznam.Controls.Add(Me.SplitContainer1)
        Me._Seznam.Controls.Add(Me._objPanelGumbSez)
        Me._Seznam.Controls.Add(Me._objSeznamBindingNav)
        Me._Seznam.Location = New System.Drawing.Point(4, 34)
        Me._Seznam.Name = "_Seznam"
        Me._Seznam.Padding = New System.Windows.Forms.Padding(3)
        Me._Seznam.Size = New System.Drawing.Size(913, 669)
        Me._Seznam.TabIndex = 1
        Me._Seznam.Text = "Seznam dokumentov"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 28)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me._objSeznamDGV)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me._objAktontLW)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(907, 588)
        Me.SplitContainer1.SplitterDistance = 420
        Me.SplitContainer1.TabIndex = 6
        '
        '_objSeznamDGV
        '
        Me._objSeznamDGV.AllowUserToAddRows = False
        Me._objSeznamDGV.AllowUserToDeleteRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._objSeznamDGV.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me._objSeznamDGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        Me._objSeznamDGV.CausesValidation = False
        Me._objSeznamDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me._objSeznamDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me._objSeznamDGV.Location = New System.Drawing.Point(0, 0)
        Me._objSeznamDGV.Name = "_objSeznamDGV"
        Me._objSeznamDGV.ReadOnly = True
        Me._objSeznamDGV.RowHeadersWidth = 25
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.White
        Me._objSeznamDGV.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me._objSeznamDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me._objSeznamDGV.Size = New System.Drawing.Size(907, 420)
        Me._objSeznamDGV.TabIndex = 0
        Me._objSeznamDGV.TabStop = False
        '
        '_objAktontLW
        '
        Me._objAktontLW.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._objAktontLW.FullRowSelect = True
        Me._objAktontLW.GridLines = True
        Me._objAktontLW.Location = New System.Drawing.Point(599, 3)
        Me._objAktontLW.Name = "_objAktontLW"
        Me._objAktontLW.Size = New System.Drawing.Size(303, 155)
        Me._objAktontLW.TabIndex = 5
        Me._objAktontLW.TabStop = False
        Me._objAktontLW.UseCompatibleStateImageBehavior = False
        Me._objAktontLW.View = System.Windows.Forms.View.Details
        Me._objAktontLW.Visible = False
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(-5, 3)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(907, 155)
        Me.ListView1.TabIndex = 3
        Me.ListView1.TabStop = False
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        '_objPanelGumbSez
        '
        Me._objPanelGumbSez.Controls.Add(Me.Label11)
        Me._objPanelGumbSez.Controls.Add(Me.PictureBox2)
        Me._objPanelGumbSez.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._objPanelGumbSez.Location = New System.Drawing.Point(3, 616)
        Me._objPanelGumbSez.Name = "_objPanelGumbSez"
        Me._objPanelGumbSez.Size = New System.Drawing.Size(907, 50)
        Me._objPanelGumbSez.TabIndex = 5
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(689, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 15)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Label1"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Location = New System.Drawing.Point(866, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(36, 31)
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        '
        '_objSeznamBindingNav
        '
        Me._objSeznamBindingNav.AddNewItem = Me.BindingNavigatorAddNewItem
        Me._objSeznamBindingNav.BindingSource = Me._objSeznamBindingSource
        Me._objSeznamBindingNav.CountItem = Me.BindingNavigatorCountItem
        Me._objSeznamBindingNav.CountItemFormat = "od {0}"
        Me._objSeznamBindingNav.DeleteItem = Me.BindingNavigatorDeleteItem
        Me._objSeznamBindingNav.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItemSeznam, Me.BindingNavigatorMovePreviousItemSeznam, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItemSeznam, Me.BindingNavigatorMoveLastItemSeznam, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem, Me.ToolStripSeparator1, Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripTextBox1, Me.ExcelSeznam, Me.ToolStripLabel3, Me._objLetoKnjTextBox})
        Me._objSeznamBindingNav.Location = New System.Drawing.Point(3, 3)
        Me._objSeznamBindingNav.MoveFirstItem = Me.BindingNavigatorMoveFirstItemSeznam
        Me._objSeznamBindingNav.MoveLastItem = Me.BindingNavigatorMoveLastItemSeznam
        Me._objSeznamBindingNav.MoveNextItem = Me.BindingNavigatorMoveNextItemSeznam
        Me._objSeznamBindingNav.MovePreviousItem = Me.BindingNavigatorMovePreviousItemSeznam
        Me._objSeznamBindingNav.Name = "_objSeznamBindingNav"
        Me._objSeznamBindingNav.PositionItem = Me.BindingNavigatorPositionItem
        Me._objSeznamBindingNav.Size = New System.Drawing.Size(907, 25)
        Me._objSeznamBindingNav.TabIndex = 2
        Me._objSeznamBindingNav.Text = "BindingNavigator1"
        '
        'BindingNavigatorAddNewItem
        '
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorAddNewItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem.Text = "Add new"
        Me.BindingNavigatorAddNewItem.Visible = False
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(38, 22)
        Me.BindingNavigatorCountItem.Text = "od {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Skupno število prejemov"
        '
        'BindingNavigatorDeleteItem
        '
        Me.BindingNavigatorDeleteItem.AutoSize = False
        Me.BindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        Me.BindingNavigatorDeleteItem.Visible = False
        '
        'BindingNavigatorMoveFirstItemSeznam
        '
        Me.BindingNavigatorMoveFirstItemSeznam.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.BindingNavigatorMoveFirstItemSeznam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItemSeznam.Name = "BindingNavigatorMoveFirstItemSeznam"
        Me.BindingNavigatorMoveFirstItemSeznam.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItemSeznam.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItemSeznam.Text = "Move first"
        '
        'BindingNavigatorMovePreviousItemSeznam
        '
        Me.BindingNavigatorMovePreviousItemSeznam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItemSeznam.Name = "BindingNavigatorMovePreviousItemSeznam"
        Me.BindingNavigatorMovePreviousItemSeznam.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItemSeznam.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItemSeznam.Text = "Move previous"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 21)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItemSeznam
        '
        Me.BindingNavigatorMoveNextItemSeznam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItemSeznam.Name = "BindingNavigatorMoveNextItemSeznam"
        Me.BindingNavigatorMoveNextItemSeznam.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItemSeznam.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItemSeznam.Text = "Move next"
        '
        'BindingNavigatorMoveLastItemSeznam
        '
        Me.BindingNavigatorMoveLastItemSeznam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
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
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripLabel1.Text = "Išči"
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
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(300, 21)
        '
        'ExcelSeznam
        '
        Me.ExcelSeznam.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ExcelSeznam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExcelSeznam.Image = My.Resources.Resources.Excel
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
        Me.ToolStripLabel3.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripLabel3.Text = "Leto  knjiženja"
        '
        '_objLetoKnjTextBox
        '
        Me._objLetoKnjTextBox.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me._objLetoKnjTextBox.ForeColor = System.Drawing.Color.Red
        Me._objLetoKnjTextBox.Name = "_objLetoKnjTextBox"
        Me._objLetoKnjTextBox.Size = New System.Drawing.Size(50, 25)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Info
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 685)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(921, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(111, 17)
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(47, 17)
        Me.ToolStripStatusLabel1.Text = "Pomoč"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "New"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "Save"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "Print"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintPreviewToolStripButton.Text = "Print Preview"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "Help"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "New"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "Open"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton3.Text = "Save"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Text = "Print"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Text = "Print Preview"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton6.Text = "Help"
        '
        'ToolStripButton7Nov
        '
        Me.ToolStripButton7Nov.AutoSize = False
        Me.ToolStripButton7Nov.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7Nov.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton7Nov.Name = "ToolStripButton7Nov"
        Me.ToolStripButton7Nov.Size = New System.Drawing.Size(56, 38)
        Me.ToolStripButton7Nov.Text = "Nov"
        Me.ToolStripButton7Nov.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButton8Seznam
        '
        Me.ToolStripButton8Seznam.AutoSize = False
        Me.ToolStripButton8Seznam.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8Seznam.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton8Seznam.Name = "ToolStripButton8Seznam"
        Me.ToolStripButton8Seznam.Size = New System.Drawing.Size(56, 38)
        Me.ToolStripButton8Seznam.Text = "Odpri"
        '
        'ToolStripButton9Shrani
        '
        Me.ToolStripButton9Shrani.AutoSize = False
        Me.ToolStripButton9Shrani.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9Shrani.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton9Shrani.Name = "ToolStripButton9Shrani"
        Me.ToolStripButton9Shrani.Size = New System.Drawing.Size(56, 38)
        Me.ToolStripButton9Shrani.Text = "Shrani"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 40)
        '
        'ToolStripButton10Tiskaj
        '
        Me.ToolStripButton10Tiskaj.AutoSize = False
        Me.ToolStripButton10Tiskaj.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10Tiskaj.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton10Tiskaj.Name = "ToolStripButton10Tiskaj"
        Me.ToolStripButton10Tiskaj.Size = New System.Drawing.Size(56, 38)
        Me.ToolStripButton10Tiskaj.Text = "Tiskaj"
        '
        'ToolStripButton11Predogled
        '
        Me.ToolStripButton11Predogled.AutoSize = False
        Me.ToolStripButton11Predogled.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11Predogled.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton11Predogled.Name = "ToolStripButton11Predogled"
        Me.ToolStripButton11Predogled.Size = New System.Drawing.Size(56, 38)
        Me.ToolStripButton11Predogled.Text = "Predogled tiskanja"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 40)
        '
        'ToolStripButton12Pomoc
        '
        Me.ToolStripButton12Pomoc.AutoSize = False
        Me.ToolStripButton12Pomoc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12Pomoc.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButton12Pomoc.Name = "ToolStripButton12Pomoc"
        Me.ToolStripButton12Pomoc.Size = New System.Drawing.Size(56, 38)
        Me.ToolStripButton12Pomoc.Text = "Pomoč"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Dokumenti
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(921, 707)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me._TabControl)
        Me.KeyPreview = True
        Me.Name = "Dokumenti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Dokumenti"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me._TabControl.ResumeLayout(False)
        Me._Dokument.ResumeLayout(False)
        Me._Dokument.PerformLayout()
        Me._objPanelDok.ResumeLayout(False)
        CType(Me._objAkontacDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._objPostavkeDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._objPostavkeBindingNav, System.ComponentModel.ISupportInitialize).EndInit()
        Me._objPostavkeBindingNav.ResumeLayout(False)
        Me._objPostavkeBindingNav.PerformLayout()
        CType(Me._objPostavkeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Seznam.ResumeLayout(False)
        Me._Seznam.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me._objSeznamDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me._objPanelGumbSez.ResumeLayout(False)
        Me._objPanelGumbSez.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._objSeznamBindingNav, System.ComponentModel.ISupportInitialize).EndInit()
        Me._objSeznamBindingNav.ResumeLayout(False)
        Me._objSeznamBindingNav.PerformLayout()
        CType(Me._objSeznamBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me._objAkontacBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
