' Handles the document form's toolbar for the line items and the sorting of the document list.
' Edit opens the one reused DokumentVrstica dialog in a loop, one line per pass, and writes the
' confirmed DataRow into _objPostavkeDT. Delete, insert, paste and restore change the same table,
' which the grid reads through _objPostavkeBindingSource. Copy fills the shared
' AppVars._gObjClpTmpDT and paste reads it, so copy must run first, possibly on another document
' form. A list header click rebuilds _sSqlSeznam with a new ORDER BY and reloads _objSeznamDT, and
' the move-first button reloads the same query in ascending order.
Imports HDataBase
Imports VB = Microsoft.VisualBasic

Partial Public Class Dokumenti
   Inherits System.Windows.Forms.Form

   Public Sub New()
      InitializeComponent()
   End Sub

   ''' <summary>
   ''' Each pass of the loop takes either a fresh NewRow or the table row at the grid's current
   ''' index, shows the line dialog, and reads its Tag to cancel, add or keep the row. The loop
   ''' repeats only while the dialog stays in add mode and is not cancelled, so the dialog reopens
   ''' for the next new line, while editing an existing line takes one pass.
   ''' </summary>
   Private Sub _objBTNUredi_Click(sender As Object, e As EventArgs) Handles _objBTNUredi.Click

      ' When the header table is HRACUN and the STARNOV variable is STAR, lines are not edited
      ' here: a message is shown and the handler exits.
      If UCase(_sTabelaGlava) = "HRACUN" Then
         If mDic._VAR("STARNOV", Me, Nothing) = "STAR" Then
            mDic._MojMsg("Na blagajni lahko popravljaš samo naziv stranke in način plačila!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
            Exit Sub
         End If
      End If

      If UCase(_sDicTabela) = "DOBROPIS" Then
         ' RowCount 2 is one saved line plus the grid's row for a new line; with the current row
         ' on index 1 the user is starting a second line, which is refused. For example, one line
         ' with the cursor on the empty row gives RowCount 2 and Index 1, so the message is shown.
         If _objPostavkeDGV.RowCount = 2 And _objPostavkeDGV.CurrentRow.Index > 0 Then
            mDic._MojMsg("Dobropis ima lahko le eno postavko!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
            Exit Sub
         End If
      End If
      ' For ZAKLJUCEK documents nothing can be edited, so the handler exits without a message.
      If UCase(_sDicTabela) = "ZAKLJUCEK" Then
         Exit Sub
      End If

      ' The dialog instance is shared across calls, so the add flag is cleared before the first
      ' pass decides from the current row alone.
      _objFormaVrstica._bDodajaNovoVr = False

      Dim bDodajms As Boolean = True
      Dim bObstojeci As Boolean

      ' With no current row the loop is skipped, and only the focus and binding resync at the end
      ' run.
      If Not _objPostavkeDGV.CurrentRow Is Nothing Then


         While bDodajms ' loop za dodajanje oz, popravljanje postavk dokumenta

            ' A row past the table's rows is the line being added: Mono turns the new-row placeholder
            ' into such an uncommitted row as soon as it becomes current, and IsNewRow is then False.
            If _objFormaVrstica._bDodajaNovoVr Or _objPostavkeDGV.CurrentRow.IsNewRow Or _objPostavkeDGV.CurrentRow.Index >= _objPostavkeDT.Rows.Count Then
               _objFormaVrstica._objPosDR = _objPostavkeDT.NewRow
               _objFormaVrstica._bDodajaNovoVr = True
               bObstojeci = False
            Else
               If _objPostavkeDT.Rows.Count > _objPostavkeDGV.CurrentRow.Index Then
                  ' The grid row index is used directly as the table row index, so grid order must
                  ' match table order.
                  _objFormaVrstica._objPosDR = _objPostavkeDT.Rows(_objPostavkeDGV.CurrentRow.Index)
                  bObstojeci = True
               Else
                  _objPostavkeDT.RejectChanges()
                  _objPostavkeBindingSource.CurrencyManager.CancelCurrentEdit() 'pocisti buffer
                  mDic._MojMsg("Ne pravilni zapis!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
                  Exit Sub
               End If

            End If

            ' Only for document codes K and T are the delivery and payment dates passed to the
            ' dialog, and each one only when its variable is set.
            If _sDokOznaka = "K" Or _sDokOznaka = "T" Then
               If Not mDic._VAR("ddobave", Me, Nothing) Is Nothing Then
                  _objFormaVrstica._dDobave = mDic._VAR("ddobave", Me, Nothing)
               End If
               If Not mDic._VAR("dplacila", Me, Nothing) Is Nothing Then
                  _objFormaVrstica._dPlacila = mDic._VAR("dplacila", Me, Nothing)
               End If
            End If

            ' The two flags on the reused dialog are reset before every showing, so the previous
            ' line's state does not carry over.
            _objFormaVrstica._bEnterCENA = False
            _objFormaVrstica._bEnterkol = False

            ' bObstojeci is True for a row already in the table and False for a NewRow that is not
            ' yet in the table.
            _objFormaVrstica._Dodamo_vrstico(bObstojeci)      ' zacasno dodajanje

            ' Places the dialog two rows below the current row inside the grid area. For example,
            ' with tab height 600, panel 400, header 25, current row 3, first shown row 0 and row
            ' height 22, the result is 600-400+25+5*22+5 = 340.
            _objFormaVrstica.Top = _TabControl.Height - _objPanelDok.Height + _objPostavkeDGV.ColumnHeadersHeight + (_objPostavkeDGV.CurrentRow.Index - _objPostavkeDGV.FirstDisplayedScrollingRowIndex + 2) * _objPostavkeDGV.RowTemplate.Height + 5

            ' If the dialog's bottom, minus its help label, would pass below the MDI parent, it is
            ' moved above the row by its own height plus one row.
            If _objFormaVrstica.Top + _objFormaVrstica.Height - _objFormaVrstica._objLabelPomoc.Height > AppVars._MDIParent.Height Then
               _objFormaVrstica.Top = _objFormaVrstica.Top - _objFormaVrstica.Height - _objPostavkeDGV.RowTemplate.Height

               ' If moving it up would push it above the top, it is centred vertically in this
               ' form instead.
               If _objFormaVrstica.Top < 0 Then
                  _objFormaVrstica.Top = (Me.Height - _objFormaVrstica.Height) / 2
               Else

                  ' When the current row lies below the grid's visible height, the dialog is
                  ' anchored to the grid's bottom edge and then lifted above it.
                  If _objPostavkeDGV.Height < (_objPostavkeDGV.CurrentRow.Index - _objPostavkeDGV.FirstDisplayedScrollingRowIndex) * _objPostavkeDGV.RowTemplate.Height + _objPostavkeDGV.ColumnHeadersHeight Then
                     _objFormaVrstica.Top = _TabControl.Height - _objPanelDok.Height + _objPostavkeDGV.ColumnHeadersHeight + _objPostavkeDGV.Height
                     _objFormaVrstica.Top = _objFormaVrstica.Top - _objFormaVrstica.Height - _objPostavkeDGV.RowTemplate.Height
                  End If
               End If
            End If

            _objFormaVrstica.Left = (_TabControl.Width - _objFormaVrstica.Width) / 2
            _objFormaVrstica.ShowDialog()
            ' Runs whenever the dialog closes while still in add mode, before its Tag is read.
            If _objFormaVrstica._bDodajaNovoVr Then _OpustiZacetoPostavko(True)

            ' A Nothing Tag ends the loop and leaves the table as it is.
            If Not _objFormaVrstica.Tag Is Nothing Then
               ' Editing an existing line (add mode off) always ends the loop after this one pass.
               If _objFormaVrstica.Tag.ToString = "Opusti" Or _objFormaVrstica.Tag.ToString = "OpustiBrisi" Or Not _objFormaVrstica._bDodajaNovoVr Then bDodajms = False
               If (_objFormaVrstica.Tag.ToString = "Opusti" Or _objFormaVrstica.Tag.ToString = "OpustiBrisi") And _objFormaVrstica._bDodajaNovoVr Then
                  ' The grid normally shows the table rows plus one row for a new line. Any other
                  ' count means an uncommitted row is left over, so every unaccepted change in the
                  ' table is rejected and the pending edit is cancelled. For example, 3 table rows
                  ' with RowCount 5 triggers this.
                  If _objPostavkeDGV.RowCount <> _objPostavkeDT.Rows.Count + 1 Then      ' za odstranjevanje praznih vrstic
                     _objPostavkeDT.RejectChanges()
                     _objPostavkeBindingSource.CurrencyManager.CancelCurrentEdit() 'pocisti buffer
                  End If

                  If _objPostavkeDGV.RowCount <> _objPostavkeDT.Rows.Count And _objFormaVrstica.Tag.ToString = "OpustiBrisi" Then      ' za odstranjevanje praznih vrstic
                     _objPostavkeDT.RejectChanges()
                     _objPostavkeBindingSource.CurrencyManager.CancelCurrentEdit() 'pocisti buffer
                  End If
               Else
                  If _objFormaVrstica._bDodajaNovoVr Then
                     ' A new row joins the table only here, after the dialog confirmed it.
                     ' AcceptChanges commits it, so a later RejectChanges cannot remove it.
                     _objPostavkeDT.Rows.Add(_objFormaVrstica._objPosDR)
                     _objPostavkeDT.AcceptChanges()
                  Else
                     ' An existing row was changed in place by the dialog, and accepting makes
                     ' those edits survive later RejectChanges calls.
                     _objPostavkeDT.AcceptChanges()
                  End If

               End If
               ' Reassigning both data sources makes the grid show rows added or removed during
               ' the pass.
               _objPostavkeBindingSource.DataSource = _objPostavkeDT
               _objPostavkeDGV.DataSource = _objPostavkeBindingSource
               _objPostavkeDGV.Refresh()
            Else
               bDodajms = False

            End If

            ' A DOBROPIS document allows one line, so the loop always stops after one pass.
            If UCase(_sDicTabela) = "DOBROPIS" Then
               bDodajms = False
               If _objPostavkeDGV.RowCount <> _objPostavkeDT.Rows.Count + 1 Then      ' za odstranjevanje praznih vrstic
                  _objPostavkeDT.RejectChanges()
                  _objPostavkeBindingSource.CurrencyManager.CancelCurrentEdit() 'pocisti buffer
               End If
            End If

         End While

      End If
      _objPostavkeDGV.Focus()

      ' A count mismatch means the binding source is out of step with the table. The navigator is
      ' detached, the grid and binding source are rebound, and the navigator is then reattached.
      If _objPostavkeBindingSource.Count <> _objPostavkeDT.Rows.Count Then
         _objPostavkeBindingNav.BindingSource = Nothing
         _objPostavkeBindingSource.DataSource = _objPostavkeDT

         _objPostavkeDGV.DataSource = _objPostavkeBindingSource
         _objPostavkeBindingNav.BindingSource = _objPostavkeBindingSource
         _objPostavkeDGV.Refresh()
      End If

   End Sub

   ''' <summary>
   ''' Asks for confirmation, then deletes the line at the binding source position and tries to keep
   ''' the cursor near where it was.
   ''' </summary>
   Private Sub _objBTNBrisi_Click(sender As Object, e As EventArgs) Handles _objBTNBrisi.Click
      Dim objDR As DataRow
      Dim nPosition As Integer

      Try
         If UCase(_sTabelaGlava) = "HRACUN" Then
            If mDic._VAR("STARNOV", Me, Nothing) = "STAR" Then
               mDic._MojMsg("Na blagajni lahko popravljaš samo naziv stranke in način plačila!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
               Exit Sub
            End If
         Else
            If UCase(_sDicTabela) = "ZAKLJUCEK" Then
               Exit Sub
            End If
         End If

         Dim Rez As DialogResult = mDic._MojMsg("ALI RES ŽELIŠ IZBRISATI OZNAČENE POSTAVKO DOKUMNETA?", "Opozotilo!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "", "")

         ' Position -1 means the list is empty, so nothing is deleted.
         If Rez = Windows.Forms.DialogResult.Yes And Not _objPostavkeBindingSource.Position = -1 Then

            ' The grid's row for a new line has no table row behind it, so it is never deleted.
            If _objPostavkeDGV.CurrentRow.Index <> _objPostavkeDGV.NewRowIndex And Not _objPostavkeDGV.CurrentRow.IsNewRow Then
               nPosition = _objPostavkeBindingSource.Position       'hrani vrstico
               ' The binding position is used as the table index, so this also needs the table
               ' order and the bound order to match.
               objDR = _objPostavkeDT.Rows(_objPostavkeBindingSource.Position)
               ' Mono's grid would move off a deleted last line onto its row for a new line and begin a line
               ' there; with no current cell the binding source puts it on the line above.
               If nPosition = _objPostavkeDT.Rows.Count - 1 Then _objPostavkeDGV.CurrentCell = Nothing
               ' Delete followed at once by AcceptChanges removes the row physically, and later
               ' rows shift down one index.
               objDR.Delete()

               _objPostavkeDT.AcceptChanges()

               _objPostavkeBindingSource.DataSource = _objPostavkeDT
               ' Puts the cursor back on the same index, which now holds the following line. For
               ' example, deleting index 2 of 5 leaves Count 4, and Position 2 lands on the former
               ' fourth line. Index 0 is not set again.
               If nPosition > 0 And _objPostavkeBindingSource.Count >= nPosition Then
                  _objPostavkeBindingSource.Position = nPosition
               End If

            End If
         Else

         End If
      Catch ex As Exception
         ' Errors are only written to the log; the user sees no message.
         HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
      Finally
         objDR = Nothing
      End Try
   End Sub

   Private Sub _objPostavkeDGV_GotFocus(sender As Object, e As EventArgs) Handles _objPostavkeDGV.GotFocus
      ' The status text is the list grid's Tag followed by the function-key help for the lines
      ' grid.
      ToolStripStatusLabel1.Text = _objSeznamDGV.Tag _
         & " ;F6-Hiter pogled šifranta artiklov; F8 -Pregled serijskih števillk; CTRL-P Aktiviranje/Deaktiviranje pakiranja"

   End Sub

   Private Sub _objPostavkeDGV_MouseDown(sender As Object, e As MouseEventArgs) Handles _objPostavkeDGV.MouseDown

      If e.Button = MouseButtons.Right Then
         DokumentiModul._ContextMenuPostavkeDok(Me)
      End If
   End Sub

   Private Sub _objBTNVrini_Click(sender As Object, e As EventArgs) Handles _objBTNVrini.Click

      Dim objDR As DataRow
      Dim nColumn As Integer
      Dim nActualRow As Integer

      If UCase(_sTabelaGlava) = "HRACUN" Then
         If mDic._VAR("STARNOV", Me, Nothing) = "STAR" Then
            mDic._MojMsg("Na blagajni lahko popravljaš samo naziv stranke in način plačila!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
            Exit Sub
         End If
      End If

      objDR = _objPostavkeDT.NewRow
      nActualRow = _objPostavkeBindingSource.Position ' vloze pred aktualno vrstico
      objDR.BeginEdit()

      For nColumn = 0 To _objPostavkeDT.Columns.Count - 1

         If _objPostavkeDT.Columns(nColumn).DataType.ToString = "System.String" Then
            objDR(nColumn) = ""
         ElseIf _objPostavkeDT.Columns(nColumn).DataType.ToString = TypeCode.Boolean.ToString Then
            objDR(nColumn) = 0
         ElseIf _objPostavkeDT.Columns(nColumn).DataType.ToString <> "System.DateTime" Then
            objDR(nColumn) = 0
         End If

      Next
      objDR.EndEdit()

      ' With no current position (-1) the prepared row is never added. The inserted row is
      ' accepted at once, so a later RejectChanges keeps it.
      If Not nActualRow = -1 Then
         _objPostavkeDT.Rows.InsertAt(objDR, nActualRow)
         _objPostavkeDT.AcceptChanges()
      End If

   End Sub

   Private Sub _objBTNIzberi_Click(sender As Object, e As EventArgs) Handles _objBTNIzberi.Click

      Dim nRowIdx As Long

      ' Stops at RowCount - 2 to skip the last grid row, the one for a new line. For example,
      ' RowCount 4 selects rows 0 to 2.
      For nRowIdx = 0 To _objPostavkeDGV.RowCount - 2
         _objPostavkeDGV.Rows(nRowIdx).Selected = True
      Next

   End Sub

   ''' <summary>
   ''' Replaces the shared clipboard table with an empty copy of the lines table's columns, then
   ''' imports each selected grid row by reading the table row at the same index.
   ''' </summary>
   Private Sub _objBTNKopi_Click(sender As Object, e As EventArgs) Handles _objBTNKopi.Click

      Dim objDR As DataRow = Nothing

      Dim nCount As Long
      Dim nRowIdx As Long

      ' Any earlier clipboard contents are cleared, so copying always replaces and never appends.
      If Not AppVars._gObjClpTmpDT Is Nothing Then

         AppVars._gObjClpTmpDT.Clear()
         AppVars._gObjClpTmpDT = Nothing

      End If

      AppVars._gObjClpTmpDT = New DataTable

      nCount = 0

      AppVars._gObjClpTmpDT = _objPostavkeDT.Clone()      'kloniram strukturo

      For nRowIdx = 0 To _objPostavkeDGV.RowCount - 2
         If _objPostavkeDGV.Rows(nRowIdx).Selected Then
            objDR = _objPostavkeDT.Rows(nRowIdx)

            ' ImportRow copies the values into the clone, so later edits to the lines table do not
            ' change the clipboard.
            AppVars._gObjClpTmpDT.ImportRow(objDR)
            nCount = nCount + 1
         End If
      Next

   End Sub

   ''' <summary>
   ''' Inserts every clipboard row after the current line, or at index 0 when there are no lines.
   ''' Values are copied by column name, and only for columns the lines table also has. For example,
   ''' with Position 1 and two clipboard rows, they land at indexes 2 and 3.
   ''' </summary>
   Private Sub _objBTNPrilepi_Click(sender As Object, e As EventArgs) Handles _objBTNPrilepi.Click

      Dim objDR As DataRow = Nothing
      Dim nLast, nColumn As Integer


      If UCase(_sTabelaGlava) = "HRACUN" Then
         If mDic._VAR("STARNOV", Me, Nothing) = "STAR" Then
            mDic._MojMsg("Na blagajni lahko popravljaš samo naziv stranke in način plačila!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
            Exit Sub
         End If
      End If
      If UCase(_sDicTabela) = "ZAKLJUCEK" Then
         Exit Sub
      End If

      ' Nothing has been copied yet in this session, so there is nothing to paste.
      If AppVars._gObjClpTmpDT Is Nothing Then

         mDic._MojMsg("Ni nobenega zapisa v temporalni tabeli!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "", "")
         Exit Sub
      End If


      If _objPostavkeBindingSource.Count = 0 Or _objPostavkeDT.Rows.Count = 0 Then    'ce ni postavk jih prepise v prvo 
         nLast = 0
      Else
         nLast = _objPostavkeBindingSource.Position + 1
      End If

      Dim nCount As Long
      For nCount = 0 To AppVars._gObjClpTmpDT.Rows.Count - 1
         objDR = _objPostavkeDT.NewRow()
         ' The empty row is inserted first and then filled through its index nLast, which moves up
         ' by one per row so the pasted rows keep their clipboard order.
         _objPostavkeDT.Rows.InsertAt(objDR, nLast)

         For nColumn = 0 To AppVars._gObjClpTmpDT.Columns.Count - 1

            If mDic._JePoljeDT(AppVars._gObjClpTmpDT.Columns(nColumn).ColumnName, _objPostavkeDT) Then
               _objPostavkeDT.Rows.Item(nLast).Item(AppVars._gObjClpTmpDT.Columns(nColumn).ColumnName) = AppVars._gObjClpTmpDT.Rows(nCount).Item(nColumn)
            End If

         Next
         nLast = nLast + 1

      Next
      ' Pasted rows are accepted, so a later RejectChanges keeps them.
      _objPostavkeDT.AcceptChanges()
   End Sub

   Private Sub _objBTNObnovi_Click(sender As Object, e As EventArgs) Handles _objBTNObnovi.Click

      ' The lines return to what is saved: those of the saved document, none for a new one.
      If mDic._MojMsg("ALI ŽELIŠ OBNOVITI SHRANJENE POSTAVKE DOKUMENTA?", "Opozorilo!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, "", "") = Windows.Forms.DialogResult.Yes Then
         _NaloziPostavke(_sStevilkaDok)
      End If
   End Sub


   Private Sub _objPostavkeBindingSource_PositionChanged(sender As Object, e As EventArgs) Handles _objPostavkeBindingSource.PositionChanged

      ' Recomputes via _IzracunPrikazSumVrtsice every time the current line changes.
      _IzracunPrikazSumVrtsice()

   End Sub

   Private _objSeznamDT As New DataTable

   Private _sTop As String = " TOP 50"

   Friend _objPostavkeDT As New DataTable
   Private _objAkontacDT As New DataTable
   Private _aDGVSeznam As New ArrayList
   Public _sDeviza As String = ""

   ''' <summary>
   ''' One dialog instance serves every edit, so its flags and data row must be reset on each use,
   ''' as the edit handler does.
   ''' </summary>
   Dim _objFormaVrstica As New DokumentVrstica

   Private _sImePoljaIscivDok As String = ""

   Private _bVelikZnesek As Boolean = False
   Private _sStKonec As String = ""
   Private _sLetoKnjOld As String = ""

   Private _sPoslovalnicaPrenosSQL As String = ""

   Private _aIntrasta(0) As _Intrastat

   Private _nVrstniRedDostave As Integer = 0

   ''' <summary>
   ''' Clicking the same sorted column flips its direction. Clicking another column, or the first
   ''' sort ever, sorts ascending. The old column's sort arrow is then cleared, the binding source
   ''' sort is set, the list query is rebuilt with the new ORDER BY, and the list is refilled from
   ''' the database.
   ''' </summary>
   Private Sub _objSeznamDGV_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles _objSeznamDGV.ColumnHeaderMouseClick

      Dim objDGVColumnNew As DataGridViewColumn = _objSeznamDGV.Columns(e.ColumnIndex)
      Dim objDGVColumnOld As DataGridViewColumn = _objSeznamDGV.SortedColumn
      Dim sOrderByPolje As String
      Dim sOrderBy As String
      Dim Heb As System.Windows.Forms.ToolStripItem
      Dim objSort As SortOrder

      sOrderByPolje = ""
      ToolStripTextBox1.Text = ""

      If Not objDGVColumnOld Is Nothing Then

         If objDGVColumnOld Is objDGVColumnNew Then
            If _objSeznamDGV.SortOrder = SortOrder.Ascending Then
               objSort = SortOrder.Descending
            Else
               objSort = SortOrder.Ascending
            End If
            ToolStripTextBox1.SelectAll()
         Else
            objSort = SortOrder.Ascending
            ToolStripTextBox1.SelectAll()
         End If

         objDGVColumnOld.HeaderCell.SortGlyphDirection = SortOrder.None
      Else
         objSort = SortOrder.Ascending
         ToolStripTextBox1.SelectAll()
      End If

      ' The list table is replaced by a new empty one, so the refill starts with no columns or
      ' rows from before.
      _objSeznamDT.Clear()
      _objSeznamDT.Dispose()
      _objSeznamDT = Nothing
      _objSeznamDT = New DataTable

      If objSort = SortOrder.Ascending Then
         ' The E branch and the other branch build the same sort and differ only in whitespace.
         ' ZAPOBRE breaks ties on every column except the one named by _sImeSifre.
         If _sDokOznaka = "E" Then

            ' The column name is upper-cased before comparing, so _sImeSifre must be in upper case
            ' to match.
            If objDGVColumnNew.Name.ToUpper = _sImeSifre Then
               _objSeznamBindingSource.Sort = " " & objDGVColumnNew.Name & " ASC"
            Else
               _objSeznamBindingSource.Sort = objDGVColumnNew.Name & " ASC, ZAPOBRE ASC"
            End If
         Else
            If objDGVColumnNew.Name.ToUpper = _sImeSifre Then
               _objSeznamBindingSource.Sort = " " & objDGVColumnNew.Name & " ASC"
            Else
               _objSeznamBindingSource.Sort = "   " & objDGVColumnNew.Name & " ASC, ZAPOBRE ASC"
            End If

         End If
         objDGVColumnNew.HeaderCell.SortGlyphDirection = SortOrder.Ascending
      Else
         If _sDokOznaka = "E" Then
            If objDGVColumnNew.Name.ToUpper = _sImeSifre Then
               _objSeznamBindingSource.Sort = "" & objDGVColumnNew.Name & " DESC"
            Else
               _objSeznamBindingSource.Sort = "" & objDGVColumnNew.Name & " DESC,ZAPOBRE DESC"
            End If
         Else
            If objDGVColumnNew.Name.ToUpper = _sImeSifre Then
               _objSeznamBindingSource.Sort = " " & objDGVColumnNew.Name & " DESC"
            Else
               _objSeznamBindingSource.Sort = "  " & objDGVColumnNew.Name & " DESC, ZAPOBRE DESC"
            End If

         End If
         objDGVColumnNew.HeaderCell.SortGlyphDirection = SortOrder.Descending
      End If

      ToolStripLabel2.Text = objDGVColumnNew.HeaderText
      If Not _aDGVSeznam(e.ColumnIndex)._sFormulaDataField.ToString = "" Then     ' zato da deluje vpisovanje v skrito polje
         _sLastSortCName = _aDGVSeznam(e.ColumnIndex)._sFormulaDataField
      Else
         _sLastSortCName = objDGVColumnNew.Name

      End If

      Using objHDABase As New HDABase("P", 120)
         If objSort = SortOrder.Ascending Then
            sOrderBy = "ASC"
         Else
            sOrderBy = "DESC"
         End If

         ' Everything from "WHERE " onward, and then from ORDER BY onward, is cut away, so the
         ' filter is rebuilt from _sWhereSeznam alone and that string must carry the whole WHERE
         ' clause.
         If Not InStr(_sSqlSeznam, "WHERE") = 0 Then
            _sSqlSeznam = SplosneFinP._Left(_sSqlSeznam, InStr(_sSqlSeznam, "WHERE ") - 1)
         End If

         If Not InStr(_sSqlSeznam, "ORDER BY") = 0 Then
            _sSqlSeznam = SplosneFinP._Left(_sSqlSeznam, InStr(_sSqlSeznam, "ORDER BY") - 1)
         End If

         sOrderByPolje = _sWhereSeznam
         ' Codes I, J, E and F filter the year column with the alias A, and other codes use it
         ' unqualified. An empty year box adds no year filter, and Val reads the leading number,
         ' so "2024x" gives 2024.
         If InStr("IJEF", _sDokOznaka) = 0 And Not _objLetoKnjTextBox.Text = "" Then
            sOrderByPolje = sOrderByPolje & " and leto=" & Val(_objLetoKnjTextBox.Text)


         Else
            If Not InStr("IJEF", _sDokOznaka) = 0 And Not _objLetoKnjTextBox.Text = "" Then
               sOrderByPolje = sOrderByPolje & " and A.leto=" & Val(_objLetoKnjTextBox.Text)
            End If

         End If


         ' The query ends with the sort field and direction. For example, sorting NAZIV descending
         ' appends " ORDER BY  NAZIV DESC" after the filter.
         _sSqlSeznam = _sSqlSeznam & sOrderByPolje & " ORDER BY  " & _sLastSortCName & " " & sOrderBy
         objHDABase._sSQL = _sSqlSeznam
         objHDABase._FillDataTable(_objSeznamDT)
      End Using

      _objSeznamBindingSource.DataSource = _objSeznamDT
      _objSeznamDGV.DataSource = _objSeznamBindingSource
      ' The grid takes the new sort column and order, which the search reads: Mono does not take
      ' them from the binding source's Sort.
      _objSeznamDGV.Sort(_objSeznamDGV.Columns(e.ColumnIndex), IIf(objSort = SortOrder.Ascending, System.ComponentModel.ListSortDirection.Ascending, System.ComponentModel.ListSortDirection.Descending))

      Dim nNSiz As Integer = 0
      ' Adds up the widths of the visible navigator items, always counting the search box, plus a
      ' 20-pixel margin. If that exceeds the navigator's width, the search box shrinks by the
      ' overflow. For example, items of 520 make 540 against a width of 500, so the box loses 40
      ' pixels.
      For Each Heb In _objSeznamBindingNav.Items
         If Heb.Visible = True Or Heb.Name = "ToolStripTextBox1" Then
            nNSiz = nNSiz + Heb.Size.Width
         End If
      Next
      nNSiz = nNSiz + 20
      If nNSiz > _objSeznamBindingNav.Size.Width Then
         ToolStripTextBox1.Size = New Size(ToolStripTextBox1.Size.Width - (nNSiz - _objSeznamBindingNav.Size.Width), ToolStripTextBox1.Size.Height)
         ToolStripTextBox1.Visible = True
      End If

      _objSeznamDGV.Refresh()


      ' The list always starts on its first row after a sort, and list change events are switched
      ' on so bound controls follow the refilled data.
      _objSeznamBindingSource.MoveFirst()
      _objSeznamBindingSource.RaiseListChangedEvents = True

      ToolStripTextBox1.Focus()

      NaloziListView()

   End Sub

   ''' <summary>
   ''' Reloads the list in ascending order of the grid's sorted column. With no sorted column, the
   ''' query keeps its own ORDER BY with DESC turned to ASC.
   ''' </summary>
   Private Sub BindingNavigatorMoveFirstItemSeznam_Click(sender As Object, e As EventArgs) Handles BindingNavigatorMoveFirstItemSeznam.Click


      _objSeznamDT.Clear()
      _objSeznamDT.Dispose()
      _objSeznamDT = Nothing
      _objSeznamDT = New DataTable

      ' The sorted column's name is kept in _sImePoljaIscivDok; it is empty when the grid is not
      ' sorted.
      _sImePoljaIscivDok = If(_objSeznamDGV.SortedColumn Is Nothing, "", _objSeznamDGV.SortedColumn.Name.ToString)

      Using objHDABase As New HDABase("P", 120)

         ' Every DESC keyword in the query's last ORDER BY clause becomes ASC.
         _ObrniVrstniRed("DESC", "ASC")
         If Not _sImePoljaIscivDok = "" Then

            If Not InStr(_sSqlSeznam, "ORDER BY") = 0 Then
               _sSqlSeznam = SplosneFinP._Left(_sSqlSeznam, InStr(_sSqlSeznam, "ORDER BY") - 1)
            End If
            _sSqlSeznam = _sSqlSeznam & " ORDER BY " & _sImePoljaIscivDok & " ASC"
         End If

         objHDABase._sSQL = _sSqlSeznam

         objHDABase._FillDataTable(_objSeznamDT)
      End Using

      ' The refilled table is passed to the grid through _NapolniSeznamDataGrid, not bound here
      ' directly.
      _NapolniSeznamDataGrid()

   End Sub


End Class
