Imports System.Data.SqlClient

''' <summary>
''' Lookup dialog over one code table. The caller sets the public fields before the first show. Once
''' the dialog hides, the caller reads the selected row through the _sVrni... properties. Hide is
''' used instead of Close, so the instance and its loaded grid survive for that read.
''' </summary>
Public Class SifrantF3All
    Public _sSifrant As String = ""                     ' vsebuje ime šifranta za sifrant, ki ga prikličemo
    Public _sSifrantDIC As String = ""                  ' šifrant DIC
    Public _sDodatenPogled As String                    ' prikazna forma
    Public _sVrniPolje As String = ""                   ' v tem polju je imei polja šifranta, ki ga bomo vrnili
    Public _sVrniOpis As String = ""                    ' v tem polju je ime opisnega polja šifranta, ki ga prikažemo v editboxu
    Public _sTipVDicu As String = "F3_Stolpec"          ' vsebuje tip vnosne polja v DICU
    Public _sOrderBy As String = ""                     ' Orderby do katerega pride po sortu z klikom na stolpec
    Public _sIskaniNiz As String = ""                   ' niz, ki ga iščemo v bazi
    Public _bZeNalozena As Boolean                      ' zastavica,,če je bil datagrid že naložen
    Public _sSql As String = ""                         ' SQL stavek da se filtrira ..
    Public _sRTZamenjava1 As String = ""                       ' Niz ki bo v SQLu nadomestil <<RTZAMENJAVA1>>
    Public _sPolovalnica As String = ""
    Public _Lokacija As Point                               ' daje informacijo o lokaciji forme
    Public _sDetaljniUserStoredProcedure As String = ""     ' ime User Stored proceduer, ki se izvaja za zgrnji datagrid
    Public _sDetaljniImeParametra As String = ""            ' ime parmetra, ki ga pošljemo v User Stored Procedure
    Public _sDetaljniTipParametra As String = ""
    Public _sDetaljniDolzinaParametra As String = ""        ' dolžina parametra
    Public _aDGVC As New ArrayList                          ' arsylist kolonelc DataGRida, s to polje se gradi datagrid
    Public _objF3DT As New DataTable                        ' tabela v katero se izvede SELECT ALL
    Public _bEscPress As Boolean = False                    ' dobi vrednost True če je uporabnik pritisnil Escap. Da vemo da se ne vrne nic v FORMO iz katere smo poklicali
    Public _objTmpHiText As HiText = Nothing               ' polje ki definira besedilo načina iskanja po polovalnici če je potrebno

    ' definicja lastnosti iskalnega polja pri vhodnem prikazu
    Public WriteOnly Property _sIskaniNizVpis() As String
        Set(ByVal Value As String)
            ' Setting this seeks at once if a column is sorted. If it is set before the first
            ' show, Load replaces it with _sIskaniNiz.
            ToolStripTextBox1.Text = Value
        End Set
    End Property

    ' vrne vrednost polja šifranta na izbranem tagrid-u
    Public ReadOnly Property _sVrniPoljeVrednost() As String
        Get
            Dim sVrni As String = ""
            ' After Escape or a user close the caller receives "". The same happens when there is
            ' no current row.
            If _bEscPress = True Then Return sVrni
            If _objDGV1.CurrentRow Is Nothing Then Return sVrni
            For i As Integer = 0 To _aDGVC.Count - 1
                ' The cell is read only when the requested name is a configured column, compared
                ' without case. Any other name returns "" instead of failing on Cells.Item.
                If String.Compare(_aDGVC(i)._sdatafield.ToString.ToUpper, _sVrniPolje.ToUpper) = 0 Then
                    sVrni = _objDGV1.CurrentRow.Cells.Item(_sVrniPolje).Value.ToString()
                    Exit For
                End If
            Next
            Return sVrni
        End Get
    End Property

    ' vrne vrednost polja šifranta na izbranem tagrid-u
    Public ReadOnly Property _sVrniOpisVrednost() As String
        Get
            Dim sVrni As String = ""
            If _bEscPress = True Then Return sVrni
            If _objDGV1.CurrentRow Is Nothing Then Return sVrni
            For i As Integer = 0 To _aDGVC.Count - 1
                If String.Compare(_aDGVC(i)._sdatafield.ToString.ToUpper, _sVrniOpis.ToUpper) = 0 Then
                    sVrni = _objDGV1.CurrentRow.Cells.Item(_sVrniOpis).Value.ToString()
                    Exit For
                End If
            Next

            Return sVrni

        End Get
    End Property


    Public ReadOnly Property _sVrniVrednost(ByVal _sImePolja As String) As String
        Get
            Dim sVrni As String = ""
            If _bEscPress = True Then Return sVrni
            If _objDGV1.CurrentRow Is Nothing Then Return sVrni
            For i As Integer = 0 To _aDGVC.Count - 1
                If String.Compare(_aDGVC(i)._sDataField.ToString.ToUpper, _sImePolja.ToUpper) = 0 Then
                    sVrni = _objDGV1.CurrentRow.Cells.Item(_sImePolja).Value.ToString()
                    Exit For
                End If
            Next

            Return sVrni
        End Get
    End Property

    Private Sub SifrantF3All_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Focus returns to the search box on every activation, so typing goes to the search.
        ToolStripTextBox1.Focus()
    End Sub

    Private Sub SifrantF3All_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing with the window button counts as a cancel. Other close reasons leave the flag as
        ' it is, and so does the close Mono raises when a pick has hidden the form.
        If e.CloseReason = CloseReason.UserClosing And Me.Visible Then
            _bEscPress = True
        End If
    End Sub

    Private Sub SifrantF3All_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' A dialog ended by Hide also gets a DialogResult: after a bare Hide, Mono leaves the
        ' calling form disabled.
        If Not Me.Visible And Me.Modal Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub SifrantF3All_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            _bEscPress = True
            Me.Hide()
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Enter And Me.ActiveControl Is _objDGV1 Then
            ' KeyPreview brings Enter here before the grid: Mono's grid moves to the next row even after
            ' its own KeyDown has handled the key, and the next row would be picked.
            Me.Hide()
            e.SuppressKeyPress = True
        End If

    End Sub


    Private Sub SifrantF3All_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Layout and loading run only once per instance. Hiding and showing the form again keeps
        ' the loaded table.
        If _bZeNalozena = False Then        ' če datagrid še ni bil naložen
            If _sSifrant.ToUpper = "OBLIKEIZPISOV" Then
                BindingNavigator1.Visible = False
                _objDGV1.ColumnHeadersVisible = False               ' ni naslovnice
                _objDGV1.RowHeadersVisible = False                  ' ni levega missinga
                _objDGV1.RowTemplate.DividerHeight = 2              ' debelina razmikalne črte
                _objDGV1.RowTemplate.Height = 25                    ' visonda vrstice
                _objDGV1.AlternatingRowsDefaultCellStyle.BackColor = Color.LightYellow
                _objDGV1.DefaultCellStyle.Font = New System.Drawing.Font("ARIAL", 13, FontStyle.Bold)
            End If

            Me.Cursor = Cursors.WaitCursor
            ' prebere DATAGRID iz šifranta
            ' izvede SelectInFormatForme, ki prebere ves datagrid, in se že v program uporabi samo filter pri polovanju
            SelectInFormatForme()
            If _objF3DT IsNot Nothing Then
                BindingSource1.DataSource = _objF3DT
                _objDGV1.DataSource = BindingSource1                ' poveže tabelo z grid-om
            End If

            ' formatira datagrid
            For ii As Integer = 0 To _aDGVC.Count - 1
                _objDGV1.Columns(ii).HeaderText = _aDGVC(ii)._simestolpca             ' v header text postavi ime stolpca
                _objDGV1.Columns(ii).Width = _aDGVC(ii)._nSirina                          ' v width postavi širino stolpca

                ' A width of 0 hides the column, but its data stays bound. The return properties
                ' can still read it.
                If _aDGVC(ii)._nSirina = 0 Then
                    _objDGV1.Columns(ii).Visible = False
                End If

                If ii = 0 Or ii = 1 Then                                                   ' v stolpcu števila 1 in interent postav večji font ker so šifre
                    _objDGV1.Columns(ii).DefaultCellStyle.Font = New System.Drawing.Font("Arial", 10)
                Else
                    _objDGV1.Columns(ii).DefaultCellStyle.Font = New System.Drawing.Font("Arial", 9)
                End If

                ' Only the value 1 right-aligns. Any other value keeps the default alignment.
                If _aDGVC(ii)._nPoravnava = 1 Then
                    _objDGV1.Columns(ii).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If

                ' nastavi format polja ce je v tabeli dic drugače definiran kot je v šifrantu
                If Not _aDGVC(ii)._sNumberformat = String.Empty Then
                    _objDGV1.Columns.Item(_aDGVC(ii)._sDataField).DefaultCellStyle.Format = _aDGVC(ii)._snumberformat
                End If
            Next

            ' če se prikaže v listview potem se višina tabele zmanjša za višino le-tega
            ' če ni parametrov za ListView1 potem se veèa višina Grida
            If _sDetaljniUserStoredProcedure = "" Then          ' ni stored proceduer
                _objDGV1.Size = New Size(_objDGV1.Size.Width, _objDGV1.Size.Height + ListView1.Size.Height)
            End If
            ' Datagrid mora dobiti širino BindingNavigator-ja
            BindingNavigator1.Size = New Size(_objDGV1.Size.Width, BindingNavigator1.Size.Height)
            _objDGV1.Visible = True
            Me.Cursor = Cursors.Arrow

            ' sortiraj datagrid
            If _sOrderBy <> "" Then
                ' The initial sort happens only when _sOrderBy matches a configured data field.
                ' Without it the grid starts unsorted and search is inactive until the user clicks
                ' a header.
                For ii As Integer = 0 To _aDGVC.Count - 1
                    If String.Compare(_aDGVC.Item(ii)._sDataField.ToString.ToUpper, _sOrderBy.ToUpper) = 0 Then
                        _objDGV1.Sort(_objDGV1.Columns(ii), System.ComponentModel.ListSortDirection.Ascending)
                        Exit For
                    End If
                Next
            End If

            _bZeNalozena = True
        End If

        Dim mScreenRec As Rectangle

        ' The panel under the grid collapses while the detail list is hidden. Only NaloziListView
        ' makes the list visible.
        If Not (ListView1.Visible) Then
            Panel1.Height = 0                                       ' skritje panela pod gridom
        End If

        If _sSifrant.ToUpper = "OBLIKEIZPISOV" Then
            mScreenRec = Screen.GetBounds(Screen.PrimaryScreen.Bounds)
            Dim nvisna As Long                          ' visina datagrida
            ' Height allows 33 pixels per row plus one extra row. Example: 10 rows gives 363. It
            ' is applied only when it fits on the screen.
            nvisna = (_objF3DT.Rows.Count + 1) * 33
            If mScreenRec.Height > nvisna Then       ' ce je visina nizja od 
                Me.Height = nvisna                 ' visioa datagrida
                Me.Top = mScreenRec.Height / 2 - Me.Height / 2
                Me.Width = _objDGV1.Width
            Else
                Me.Width = _objDGV1.Width
            End If

            ' izračuna koliko je vse od sredine zaslona
            If mScreenRec.Width / 2 - Me.Width / 2 > 0 Then
                Me.Left = mScreenRec.Width / 2 - Me.Width / 2
            End If
        Else
            ' A location of (0, 0) counts as empty, so it is ignored.
            If Not _Lokacija.IsEmpty Then
                Me.Location = _Lokacija
            End If

            ' širina forme je enaka širini datagrid-a
            Dim nSirina As Single = 0                  ' v tej spremenljivki se poraèunava širina DataGrida
            ' Only visible columns count toward the width, plus a 35-pixel margin. Example:
            ' visible widths 80 and 200 give 315. Otherwise the form is clamped to the screen's
            ' right edge.
            For i As Integer = 0 To _objDGV1.Columns.Count - 1
                If _objDGV1.Columns(i).Visible Then
                    nSirina += _objDGV1.Columns(i).Width
                End If
            Next
            If _Lokacija.X + nSirina < Screen.PrimaryScreen.Bounds.Width Then
                Me.Width = nSirina + 35
            Else
                Me.Width = Screen.PrimaryScreen.Bounds.Width - _Lokacija.X
            End If
        End If

        ' This must come after the sort above, because the Sorted handler clears the search box.
        ' TextChanged then seeks to this text.
        ToolStripTextBox1.Text = _sIskaniNiz
        ToolStripTextBox1.SelectAll()
    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _objDGV1.CellClick
        NaloziListView()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _objDGV1.CellDoubleClick
        Me.Hide()
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _objDGV1.KeyDown
        Dim s As String
        Select Case e.KeyValue
            Case Is = Keys.Escape
                _bEscPress = True
                Me.Hide()
                e.SuppressKeyPress = True
            ' Enter accepts the current row. The flag stays False, so the caller reads values from
            ' it.
            Case Is = Keys.Enter
                Me.Hide()
                e.SuppressKeyPress = True                       ' zapre da ni beep
            ' Shortening the text fires TextChanged, which searches again.
            Case Is = Keys.Back, Keys.Delete                    ' pritisnen je delete ali Backspece
                If Not String.IsNullOrEmpty(ToolStripTextBox1.Text) Then
                    ToolStripTextBox1.Text = ToolStripTextBox1.Text.Substring(0, ToolStripTextBox1.Text.Length - 1)
                End If
                e.SuppressKeyPress = True       ' Zapre da funkicja sveti
            Case Keys.F4
                Select Case _sSifrant
                    Case "SKLAD", "ANALITIKE", "POSTE", "DRZAVE", "BANKA", "GRUPES1", "GRUPES2", "GRUPEB", "GRUPEPB", "GRUPEPPBDAVKI", _
                         "TARIFNES", "TIPODPREME", "TIPPLACILA", "OBRENOTA", _
                         "PROJEKT", "TIPDOK", "OPISSIF", "BKLASIFIKACIJASTROSKI", "STROSKI2", "DOKUMENTACIJA", "ODVSTR", "CARINA", _
                         "MERSKEENOTE"
                        ' The flag is set before hiding, so the caller receives no value from this
                        ' dialog.
                        _bEscPress = True
                        Me.Hide()
                        s = "SIFRA"
                        mDic._Sifget(_sSifrant, s, _objTmpHiText, _objDGV1.CurrentRow.DataBoundItem(s), False, False, "", "")
                End Select

            ' For A to Z and D0 to D9 the key code equals the character code. Letters therefore
            ' arrive upper-case, and numeric-keypad digits are not captured here.
            Case Keys.A To Keys.Z, Keys.D0 To Keys.D9         ' pritisn črka ali številka
                ToolStripTextBox1.Text &= ChrW(e.KeyValue)
                e.SuppressKeyPress = True                       ' Zapre da funkicja sveti
        End Select


    End Sub


    Private Sub SelectInFormatForme()
        ' prebere ves datagrid
        Using objHDA2 As New HDABase("P", 120)
            Try
                ' The generated statement is built first even when _sSql overrides it. Building it
                ' is what fills _aDGVC and sets the form size and title.
                objHDA2._sSQL = VrniSqlSelectInFormatForme()
                If _sSql <> "" Then
                    objHDA2._sSQL = _sSql
                End If
                ' The placeholder is replaced in whichever statement ends up being used.
                objHDA2._sSQL = Replace(objHDA2._sSQL, "<<RTZAMENJAVA1>>", _sRTZamenjava1)
                objHDA2._FillDataTable(_objF3DT)
            Catch ex As Exception
                MessageBox.Show(ex.Message, _gsUporabnik)
            End Try
        End Using
    End Sub


    ' vrne SelectStavek v formatu forme.
    ' to je potrebno zato ker se lahko fields potem uporabjo za dinamisni datagrid ki se prikazuje v šifrantu
    Private Function VrniSqlSelectInFormatForme() As String
        Dim sSql As String = "SELECT "
        Dim sPolje As String
        Dim sOpombaPred As String
        Dim sOpombaZa As String
        Dim sPoljeF3 As String

        Using objHda As New HDABase("D", 120)
            Try
                ' Columns come from the settings rows of type F3_Stolpec, in ZapSt order. That
                ' order fixes both the _aDGVC indices and the SELECT column order. Load formats
                ' grid column ii from _aDGVC(ii), so the two must line up.
                objHda._sSQL = "SELECT * FROM " & _sSifrantDIC & " WHERE tip='F3_Stolpec' ORDER BY ZapSt"
                objHda._OpenConnection()
                objHda._InitializeCommand()
                objHda._FillDataReaderAdd()
                With objHda._objDataReader
                    If .HasRows Then
                        Do While .Read()
                            Dim cDGVC As New _cDBGStolpecALL
                            cDGVC._sDataField = .Item("datafield")
                            cDGVC._nPoravnava = .Item("alignment")
                            cDGVC._nSirina = .Item("width")
                            cDGVC._sImeStolpca = .Item("opis")
                            cDGVC._sNumberFormat = .Item("numberformat").ToString()

                            ' kadar je v DICU dodatna col MAXDOLZINA potem spredmenljivko nmaksdolzina vzamemo iz stolpca MAXDOLZINA
                            ' če ga ni pa je 0. Ce je označeno maxdolzina v dicu potem se zapiše v numbermaxdolzina
                            If .Item("NASTDOLZINA").ToString <> "" Then
                                cDGVC._nMaxDolzina = _VARGLOB(.Item("NASTDOLZINA").ToString, "N", Nothing, False, Nothing)
                            Else
                                If mDic.JeNul(.Item("MAXDOLZINA"), 0) <> 0 Then
                                    cDGVC._nMaxDolzina = .Item("MAXDOLZINA")
                                Else
                                    cDGVC._nMaxDolzina = 0
                                End If
                            End If

                            _aDGVC.Add(cDGVC)

                            If .Item("formula").ToString <> String.Empty Then
                                ' A formula column is emitted with an alias named after its data
                                ' field, so lookups by name still find it. Example: formula a+b
                                ' with DataField SKUPAJ becomes (a+b) AS [SKUPAJ].
                                sPolje = "(" & .Item("formula") & ")"
                                sPoljeF3 = " AS [" & .Item("DataField") & "]"
                            Else
                                sPolje = .Item("DataField")
                                sPoljeF3 = String.Empty
                            End If
                            If .Item("Numberformat").ToString <> String.Empty Then
                                sOpombaPred = ""
                                sOpombaZa = ""
                            Else
                                sOpombaPred = String.Empty
                                sOpombaZa = String.Empty
                            End If

                            sSql &= sOpombaPred & sPolje & sOpombaZa & sPoljeF3 & ", "
                        Loop
                        ' Removes the trailing ", " left after the last column. With no column
                        ' rows the statement is empty.
                        sSql = sSql.Remove(sSql.Length - 2, 2)      ' zbrisati zadnji zaklju vejico
                        If _sSifrant.ToUpper = "PROMET" Then
                            ' PROMET gets fixed joins and is filtered to the posting year. PLACILA
                            ' is aliased as a, with one join. Every other table is selected by its
                            ' _sSifrant name.
                            sSql &= " From PROMET a LEFT JOIN POTNIKI S ON a.potnik=S.sifra LEFT JOIN VOZILA V ON A.TRANSPORT=V.SIFRA " & _
                                    "LEFT JOIN DRZAVE D ON A.DRZAVA=D.SIFRA    WHERE LETO=" & _gsLetoKnjizenja
                        Else
                            sSql &= " From " & IIf(_sSifrant.ToUpper <> "PLACILA", _sSifrant, " PLACILA a LEFT JOIN POTNIKI S ON a.potnik=S.sifra")
                        End If
                    Else
                        sSql = String.Empty
                    End If
                End With

                ' prebere tudi format forme
                objHda._sSQL = "SELECT * FROM " & _sSifrantDIC & " WHERE tip='F3_Forma'"
                ' The first reader is closed before the command is run again on the same object.
                objHda._objDataReader.Close()
                objHda._InitializeCommand()
                objHda._FillDataReaderAdd()
                With objHda._objDataReader
                    If .HasRows Then
                        .Read()
                        Me.Size = New Size(.Item("Width"), .Item("Height"))
                        Me.Text = .Item("opis").ToString
                        If .Item("c_select").ToString <> "" Then
                            ' c_select replaces the generated statement completely, but _aDGVC
                            ' still comes from the F3_Stolpec rows. Its columns must therefore
                            ' come back in that same order.
                            sSql = .Item("c_select")
                        End If
                    End If

                End With

                If _sSifrant.ToUpper = "RELACIJE" Then
                    ' This table always sorts by NAZIV, overriding any _sOrderBy the caller set.
                    _sOrderBy = "NAZIV"
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, Application.ProductName)
                sSql = String.Empty
            End Try
        End Using


        Return sSql
    End Function


    ' Poišče polje in vrne pozicijo in name.
    ' predpogoj je da j eDatagrid pravilno sortiran.

    Private Sub IxdeRoSEEK(ByVal bs As BindingSource, ByVal Isci As String)

        ' The sort order is compared as the upper-cased enum name, "ASCENDING" or "DESCENDING".
        Dim SorOrder As String = _objDGV1.SortOrder.ToString.ToUpper

        ' SortedColumn is read next and is Nothing when nothing is sorted, so this check must stay
        ' first.
        If _objDGV1.SortOrder.ToString = "None" Then
            MsgBox("NAJPREJ SORTIRAJ STOLPEC", MsgBoxStyle.Critical, "NAPAKA")
            Exit Sub
        End If
        Dim colName As String = _objDGV1.SortedColumn.Name      ' Tuaj je name

        Dim Leva, Desna, Sredina As Long
        Dim VR1, VR2 As Object                      ' VR1 je vrednost iskanega polja vrednost VR2 je vrednost polja čez katero iteriras

        Dim _sTypeOnColumn As String

        Dim seeUnis As Boolean = True

        ' An empty search goes back to the first row.
        If Isci = "" Then
            bs.MoveFirst()
            Exit Sub
        End If

        Leva = IIf(SorOrder = "ASCENDING", -1, 0)
        Desna = bs.Count - 1
        ' An empty list leaves the position unchanged.
        If Desna = -1 Then
            Exit Sub
        End If
        If SorOrder = "DESCENDING" Then Desna = bs.Count

        ' Binary search over the sorted view. Each bound moves onto the midpoint itself, not past
        ' it, so a range two rows wide would never shrink. The two lines below collapse it
        ' instead: to the right row when ascending, to the left row when descending. Int((Desna -
        ' Leva) / 2) = 0 means the bounds are at most one apart. The bound collapsed away from
        ' starts one row outside the list (before the first row when ascending, after the last
        ' when descending), so the row it stands on has always been compared.
        Do Until Desna = Leva
            If SorOrder = "DESCENDING" And Int((Desna - Leva) / 2) = 0 Then Desna = Leva      ' prva dva elementa sta organizirana
            If SorOrder = "ASCENDING" And Int((Desna - Leva) / 2) = 0 Then Leva = Desna        ' prva dva elementa sta organizirana
            ' Example: Leva = 0, Desna = 9 gives Sredina = 4.
            Sredina = Leva + Int((Desna - Leva) / 2)
            ' The position moves on every probe, so the current grid row follows the search as it
            ' runs.
            bs.Position = Sredina
            Dim dt As DataRowView
            dt = CType(bs(Sredina), DataRowView)
            _sTypeOnColumn = _objDGV1.SortedColumn.ValueType.Name

            Select Case _sTypeOnColumn                                  ' tip iskvalnega stolpca
                Case "String", "Memo"
                    ' VR1 is the row value and VR2 is the typed text. Both are upper-cased, so the
                    ' match ignores case. String.Compare then uses the current culture.
                    VR1 = dt(colName).ToString.ToUpper
                    VR2 = Isci.ToUpper
                Case "Boolean"
                    ' As numbers, False 0 and True 1, in the order the grid sorts them; compared below
                    ' like any number.
                    VR1 = IIf(mDic.JeNul(dt(colName), False), 1, 0)
                    VR2 = IIf(CBool(Isci), 1, 0)
                Case "DateTime"
                    VR1 = mDic.JeNul(dt(colName), #1/3/1900#)
                    ' Text that is not a date compares as the same default that empty row values
                    ' get.
                    VR2 = CDate(IIf(IsDate(Isci), Isci, #1/3/1900#))
                Case Else
                    VR1 = CDbl(mDic.JeNul(dt(colName), 0))
                    ' Text that is not a number compares as 0.
                    VR2 = CDbl(IIf(IsNumeric(Isci), Isci, "0"))
            End Select

            ' gleda modificitelj sortinga. DESC ali ASC
            Select Case _objDGV1.SortedColumn.ValueType.Name
                Case "String", "Memo"                               ' tip iskvalnega stolpca
                    If String.Compare(VR2, VR1) > 0 Then
                        If SorOrder = "ASCENDING" Then
                            Leva = bs.Position
                        Else
                            Desna = bs.Position
                        End If

                    ElseIf String.Compare(VR2, VR1) < 0 Then
                        If SorOrder = "ASCENDING" Then
                            Desna = bs.Position
                        Else
                            Leva = bs.Position
                        End If
                    Else
                        ' On an exact hit both bounds go to the probed row. With duplicate keys,
                        ' that is whichever equal row the probe reached, not necessarily the first
                        ' one.
                        Desna = bs.Position
                        Leva = Desna
                    End If
                Case "DateTime"
                    If System.DateTime.Compare(VR2, VR1) > 0 Then           ' VR2 > VR1
                        If SorOrder = "ASCENDING" Then
                            Leva = bs.Position
                        Else
                            Desna = bs.Position
                        End If

                    ElseIf System.DateTime.Compare(VR2, VR1) < 0 Then
                        If SorOrder = "ASCENDING" Then
                            Desna = bs.Position
                        Else
                            Leva = bs.Position
                        End If
                    Else
                        Desna = bs.Position
                        Leva = Desna
                    End If
                Case Else
                    If VR2 > VR1 Then           ' VR2 > VR1
                        If SorOrder = "ASCENDING" Then
                            Leva = bs.Position
                        Else
                            Desna = bs.Position
                        End If

                    ElseIf VR2 < VR1 Then
                        If SorOrder = "ASCENDING" Then
                            Desna = bs.Position
                        Else
                            Leva = bs.Position
                        End If
                    Else
                        Desna = bs.Position
                        Leva = Desna
                    End If
            End Select

            If Desna - Leva = 0 Then
                If seeUnis Then
                    seeUnis = False
                Else
                    Exit Do
                End If
            End If
        Loop

        ' With no exact match, ascending order lands on the nearest following row, and on the last
        ' row when the search is past the end. Example: rows A, C, E with search "B" probe A and C,
        ' then collapse to 1, so C is selected. Search "Z" ends on E, search "0" on A.
        bs.Position = Desna
    End Sub


    Private Sub ToolStripTextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox1.KeyDown
        Select Case e.KeyValue

            ' Arrow and page keys move the binding source while focus stays in the search box.
            Case Keys.Down                  ' navigacija se izvede s pomnijo BindingSource-a
                BindingSource1.MoveNext()
                BindingSource1.RaiseListChangedEvents = True
                e.SuppressKeyPress = True                       ' zapre da ni beep
            Case Keys.Up
                BindingSource1.MovePrevious()
                BindingSource1.RaiseListChangedEvents = True
                e.SuppressKeyPress = True
            Case Keys.PageDown
                ' A page moves by the number of fully displayed rows.
                For i As Integer = 1 To _objDGV1.DisplayedRowCount(False)
                    BindingSource1.MoveNext()
                Next
                BindingSource1.RaiseListChangedEvents = True
                e.SuppressKeyPress = True
            Case Keys.PageUp
                For i As Integer = 1 To _objDGV1.DisplayedRowCount(False)
                    BindingSource1.MovePrevious()
                Next
                BindingSource1.RaiseListChangedEvents = True
                e.SuppressKeyPress = True
            Case Keys.Enter
                Me.Hide()
                e.SuppressKeyPress = True
            Case Keys.Escape
                _bEscPress = True
                Me.Hide()
                e.SuppressKeyPress = True
        End Select
    End Sub

    Private Sub ToolStripTextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox1.KeyUp
        ' The detail list is refreshed after every key, because each one can change the current
        ' row.
        NaloziListView()
    End Sub

    ''' <summary>
    ''' Searching only happens when a column is sorted. With no sort, typing changes nothing in the
    ''' grid.
    ''' </summary>
    Private Sub ToolStripTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox1.TextChanged
        ' potrebno je osvežiti datagrid:
        Dim nMaxLen As Integer = 0
        If _objDGV1.SortedColumn IsNot Nothing Then

            For i As Integer = 0 To _aDGVC.Count - 1
                If String.Compare(_aDGVC(i)._sdatafield.ToString.ToUpper, _objDGV1.SortedColumn.Name.ToUpper) = 0 Then
                    ' A nonzero length from the settings marks the sorted column as a code column.
                    ' The typed text then goes through _JeCifraSifra with that length before the
                    ' seek.
                    nMaxLen = _aDGVC(i)._nMaxDolzina
                    Exit For
                End If
            Next

            ' skenirn šifr artiklov v cenik. za analitiko je že implmeentirana poseba funkcija
            ' tu se naredi to da se skenira šifra in ne naziv
            If _sSifrant.ToUpper = "CENIK" And _objDGV1.SortedColumn.Name.ToUpper = "SIFRABLAGA" Then nMaxLen = 30
            Dim sIskiNiz As String
            If nMaxLen <> 0 Then            ' gre za sifro
                sIskiNiz = mDic._JeCifraSifra(ToolStripTextBox1.Text, nMaxLen)
            Else
                sIskiNiz = ToolStripTextBox1.Text
            End If

            IxdeRoSEEK(BindingSource1, sIskiNiz)
            BindingSource1.RaiseListChangedEvents = True
        End If
    End Sub

    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _objDGV1.KeyPress
        Select Case e.KeyChar

            ' These letters have no code in Keys.A to Keys.Z, so they are taken from KeyPress.
            ' Letters handled in KeyDown have their KeyPress suppressed and are never added twice.
            Case "š"c, "Š"c, "Ć"c, "ć"c, "ž"c, "Ž"c, "č"c, "Č"c
                ToolStripTextBox1.Text &= e.KeyChar
        End Select
    End Sub

    Private Sub DataGridView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _objDGV1.KeyUp
        NaloziListView()
    End Sub

    ''' <summary>
    ''' Clearing the box re-runs the search with empty text, which moves to the first row.
    ''' </summary>
    Private Sub DataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles _objDGV1.Sorted
        ToolStripLabel2.Text = _objDGV1.SortedColumn.HeaderText
        ToolStripTextBox1.Text = ""
        ' pri sort-u obnovi nav. Bar
        Dim nSirina As Integer = 0                  ' v tej spremenljivki se poraèunava širina elementov navigatorja

        For Each it As ToolStripItem In BindingNavigator1.Items

            ' The search box counts toward the width even when it is hidden.
            If it.Visible Or it.Name = "ToolStripTextBox1" Then nSirina += it.Size.Width
        Next

        ' še +20 da je na koncu malo prostora
        nSirina += 20
        ' če je širina elementov večja od navigatorja, se iskalno polje zmanjša
        If nSirina > BindingNavigator1.Size.Width Then
            ToolStripTextBox1.Size = New Size((ToolStripTextBox1.Size.Width - (nSirina - BindingNavigator1.Size.Width)), ToolStripTextBox1.Size.Height)
            ToolStripTextBox1.Visible = True
        End If

        BindingSource1.MoveFirst()
        BindingSource1.RaiseListChangedEvents = True
        ToolStripTextBox1.Focus()
    End Sub

    Private Sub NaloziListView()
        ' Runs only when a detail procedure is configured or the table is DOBAVNICA.
        If _sDetaljniUserStoredProcedure = "" And Not _sSifrant = "DOBAVNICA" Then Exit Sub
        Dim nNazivVrstica As Integer = 0            ' hrani stevilko stolpra v katerem je vsaj en naziv ki se prelamlja v dve vrstici
        ' Pixels per character. A column titled NAZIV gets 5 × 13 = 65.
        Dim nMnoznikDolzineStolpca As Integer = 13  ' koeficient za izcunati dolzino stoplca pri prikazu v LIST view

        Dim aDGVC As New ArrayList
        Dim j As Integer            ' stevec columnov
        Dim i As Integer            ' stevec vrstic
        Dim k As Integer            ' stevila k-to prelomljenje vrstic v polju te vrstice
        Dim oTempItems As System.Windows.Forms.ListViewItem             ' Temp spremenljivka

        Dim dataY As DataRowView

        ' določi trenutno INFO iz šifranta
        Dim sSel As String
        Dim a As Array
        Dim ss As String
        Dim osend As DataTable = New DataTable
        Try


            ' With no current row nothing is queried. The list is then cleared and shown empty.
            dataY = CType(BindingSource1.Current(), DataRowView)


            If Not dataY Is Nothing Then
                Using objHda As New HDABase("P", 120)
                    ' klic stoergerprosedure
                    If _sSifrant = "DOBAVNICA" Then
                        ' aDGVC is read later by detail column index, so it needs an entry for
                        ' each detail column.
                        sSel = mDic._VrniSqlSelectFormatDataGrid("Dok_Stolpec", "DOBAVNICA", aDGVC)
                        If sSel = "" Then
                            sSel = "*"
                        End If
                        ' _sPolovalnica names the database that holds SKUPAJDOB.
                        If _sPolovalnica <> "" Then
                            ' posebenj izpeljan vhod v tabelo SKUPAJDOB iz druge baze
                            objHda._sSQL = "SELECT " & sSel & " FROM " & _sPolovalnica & ".dbo.SKUPAJDOB WHERE STEVILKA='" & Replace(_objDGV1.CurrentRow.DataBoundItem("STEVILKA").ToString(), "'", "''") & "' order by zap_st"
                        Else
                            ' Detail rows are matched on the current row's STEVILKA, with quotes
                            ' doubled, and returned in zap_st order.
                            objHda._sSQL = "SELECT " & sSel & "  FROM SKUPAJDOB WHERE STEVILKA='" & Replace(_objDGV1.CurrentRow.DataBoundItem("STEVILKA").ToString(), "'", "''") & "' order by zap_st"
                        End If
                        objHda._FillDataTable(osend)
                    Else
                        objHda._sSQL = _sDetaljniUserStoredProcedure
                        objHda._OpenConnection()
                        objHda._InitializeCommand()
                        ' The parameter name and the source column share one name.
                        ' _sDetaljniDolzinaParametra must convert to an integer.
                        objHda._AddParameter("@" & _sDetaljniImeParametra, _sDetaljniTipParametra, CInt(_sDetaljniDolzinaParametra), dataY(_sDetaljniImeParametra))
                        objHda._FillDataTableParm(osend)

                    End If

                End Using

            End If


            With osend

                ListView1.Visible = False
                ListView1.Items.Clear()

                If .Rows.Count > 0 Then
                    If _sSifrant = "DOBAVNICA" Then
                        ' extra za dobavbnico
                        If ListView1.Columns.Count = 0 Then
                            Using objHda As New HDABase("D", 120)
                                objHda._sSQL = "select * from DOBAVNICA where tip='Dok_Stolpec' order by zapst "
                                objHda._FillDataReader()
                                If objHda._objDataReader.HasRows Then
                                    Do While objHda._objDataReader.Read()
                                        ListView1.Columns.Add(objHda._objDataReader("opis"), Int(objHda._objDataReader("width")), IIf(objHda._objDataReader("alignment") = 1, HorizontalAlignment.Right, HorizontalAlignment.Left))
                                    Loop
                                End If
                            End Using
                        End If

                        For i = 0 To aDGVC.Count - 1            ' gre skoz stoelpce da morai ugotoviti indeks stolpca naziv
                            If .Columns.Item(i).ColumnName.ToUpper = "NAZIV" Or .Columns.Item(i).ColumnName.ToUpper = "OPIS" Then
                                nNazivVrstica = i
                            End If
                        Next
                    Else
                        ' bolj generičen primer
                        If ListView1.Columns.Count = 0 Then
                            For i = 0 To .Columns.Count - 1
                                ListView1.Columns.Add(.Columns(i).ColumnName.ToUpper, 200, HorizontalAlignment.Left)
                            Next
                        End If
                        ' naredi izračun koliko je  izpisanega besedila v vsakem stolpcu
                        For i = 0 To .Columns.Count - 1
                            ' Every refresh resets each width to its header length times the
                            ' character factor.
                            ListView1.Columns.Item(i).Width = ListView1.Columns.Item(i).Text.Length * nMnoznikDolzineStolpca
                            If .Columns.Item(i).ColumnName.ToUpper = "NAZIV" Or .Columns.Item(i).ColumnName.ToUpper = "OPIS" Then
                                nNazivVrstica = i
                            End If
                        Next
                    End If

                    ' nalaganje list value v grid
                    For Each DR As DataRow In .Rows
                        ' Rows are split into lines only when a NAZIV or OPIS column exists beyond
                        ' the first column. Index 0 is treated as none.
                        If Not (nNazivVrstica = 0) Then
                            ' Each line break in the name becomes a separate list item. Only the
                            ' first item carries the column 0 value.
                            a = Split(DR.Item(nNazivVrstica).ToString, vbCrLf)    ' ugotovi če je besde daljša od širine in jo je treba prelomiti
                            For k = 0 To a.LongLength - 1                         ' gre skoz preloimljene vrstice
                                oTempItems = New System.Windows.Forms.ListViewItem

                                If k = 0 Then oTempItems.Text = DR.Item(0).ToString

                                If _sSifrant = "DOBAVNICA" Then

                                    For j = 1 To .Columns.Count - 1      ' število stolpcev
                                        ss = DR.Item(j).ToString
                                        ' A format is applied through CDbl, so a value that is not
                                        ' numeric lands in the Catch below.
                                        If aDGVC.Item(j)._sNumberFormat.ToString <> "" And ss.ToString <> "" Then ss = Format(CDbl(ss), aDGVC.Item(j)._sNumberFormat.ToString)
                                        oTempItems.SubItems.Add(ss.ToString)
                                    Next

                                Else
                                    For j = 1 To .Columns.Count - 1      ' število stolpcev
                                        If j = nNazivVrstica Then
                                            oTempItems.SubItems.Add(a(k).ToString)
                                            If a(k).ToString <> "" Then
                                                ' The column widens to its longest line, with commas
                                                ' and dots not counted. Example: "AB,C.D" counts as
                                                ' 4 characters, which gives 52 pixels.
                                                If ListView1.Columns(j).Width < Replace(Replace(a(k).ToString, ",", ""), ".", "").Length * nMnoznikDolzineStolpca Then
                                                    ListView1.Columns(j).Width = Replace(Replace(a(k).ToString, ",", ""), ".", "").Length * nMnoznikDolzineStolpca
                                                End If
                                            End If
                                        Else
                                            If k > 0 Then
                                                oTempItems.SubItems.Add(String.Empty)
                                            Else
                                                oTempItems.SubItems.Add(DR.Item(j).ToString)
                                            End If
                                        End If
                                    Next
                                End If

                                ListView1.Items.Add(oTempItems)
                            Next
                        Else                        ' brez izračuna dolžine versitce
                            oTempItems = New System.Windows.Forms.ListViewItem
                            oTempItems.Text = DR.Item(0).ToString

                            For j = 1 To .Columns.Count - 1
                                oTempItems.SubItems.Add(DR.Item(j).ToString)
                            Next
                            ListView1.Items.Add(oTempItems)
                        End If
                    Next                ' gre cez vse vrstice

                End If
                ListView1.Visible = True
                ' Mono paints no column headers on a list shown again after it was hidden, until
                ' its view is set anew.
                ListView1.View = View.List : ListView1.View = View.Details
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName)
        Finally
            osend.Clear()
            osend.Dispose()
            osend = Nothing
            oTempItems = Nothing
            dataY = Nothing
        End Try

    End Sub

    ' JeCifradSifra Čeprv pomni v polju se nahaja šifra, kaj, potem ga vrne
    ' Sicer če tam noto šifre, vrne vrednost
    Private Function JeCifraSifra(ByVal cKaj As String, Optional ByVal ndol As Integer = 7) As String
        Dim yy As String = Trim(cKaj)
        Dim yi As Boolean
        If yy = "" Then Return ""
        If yy.StartsWith("0") Or Not IsNumeric(yy) Then       ' če ob prvi prvi nisig da ne more biti šifra. Po novem ta šifra ne sme biti 0
            yi = True
        Else
            yi = False
        End If

        If yi Then              ' ni šifra
            Return yy
        Else                    ' vrni šifro
            yy = Space(ndol) & yy
            Return Mid(yy, yy.Length - ndol + 1, ndol)
        End If
    End Function

    Private Sub BindingNavigator1_RefreshItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigator1.RefreshItems
    End Sub

    Private Sub SifrantF3All_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    End Sub


    Private Sub _objButtonExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objButtonExcel.Click
        ' The loaded DataTable is passed as it is. Grid sorting goes through the binding source
        ' and does not reorder that table's rows.
        _IzvozExcelDT("c:\ixdero\ixdero\" & _sSifrant & _gsUporabnik & ".xls", _objF3DT, "", 0.76)
    End Sub

    Private Sub ToolStripTextBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripTextBox1.Click

    End Sub

    Private Sub _objDGV1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _objDGV1.CellContentClick

    End Sub
End Class
