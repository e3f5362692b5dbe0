' Helpers for a shared module: number formatting, building group boxes from database rows,
' searching a sorted grid, and closing the shared connections. _Nalozi_Frame reads the rows for
' one frame type, ordered by ZAPST. It adds one captioned GroupBox per row to the first tab page
' of a HisTabControl if the form has one, or else to the form itself. _IxdeRoSEEK binary-searches
' a BindingSource in the order and direction of the grid's sorted column, moving the current row
' as it goes. _ZapriConnectionBaza releases the two connections kept in AppVars and clears both
' fields.
Partial Module mDic
    Public Function _FormatNumber(ByVal _nStevilo As Object, ByVal _nStDecMest As Integer)
        ' Digits after the decimal point come from the caller, and TriState.False for parentheses
        ' means negatives are written with a minus sign; leading digit and grouping follow the
        ' system default.
        Return FormatNumber(_nStevilo, _nStDecMest, TriState.UseDefault, TriState.False, TriState.UseDefault)
    End Function

    ''' <summary>
    ''' _objPanel is ByRef, so a caller passing a variable gets back the tab page the boxes went
    ''' into, or keeps its own container if no tab control is found.
    ''' </summary>
    Public Sub _Nalozi_Frame(ByVal _sTip As String, ByVal _sTabela As String, ByVal _objForma As Windows.Forms.Form, Optional ByVal _sTipFr As String = "", Optional ByRef _objPanel As Object = Nothing)
        Dim oHalifaxCol As New ArrayList
        Dim objGroupBox As Windows.Forms.GroupBox
        Try
            Dim nLeft, nTop, nWidth, nHeight As Integer

            Dim objControl() As Global.System.Windows.Forms.Control
            ' Searching with True looks through nested containers too, so a tab control inside a
            ' panel is also found.
            objControl = _objForma.Controls.Find("HisTabControl", True)

            ' UBound is -1 when nothing matched, and _objPanel is then left as the caller passed
            ' it.
            If UBound(objControl) > -1 Then

                Dim objPAGE As Windows.Forms.TabPage
                objPAGE = CType(objControl(0), Windows.Forms.TabControl).TabPages(0)
                _objPanel = objPAGE

            End If

            ''Zapolni Pogoje
            Using objHDA As New HDABase("D", 120)
                With objHDA
                    ' Single quotes in the type value are doubled so it stays one SQL string
                    ' literal; ZAPST sets the order in which boxes are created.
                    ._sSQL = "SELECT * FROM " & Trim(_sTabela) & " WHERE TIP='" & Replace(Trim(_sTipFr), "'", "''") & "' ORDER BY ZAPST"
                    ._FillDataReader()

                    objGroupBox = Nothing
                    Dim nZap As Integer = 0

                    If ._objDataReader.HasRows Then
                        Do While ._objDataReader.Read

                            objGroupBox = New Windows.Forms.GroupBox

                            ' A zero in any geometry column means not set and takes a default: a
                            ' row with LEFT 0, top 40, height 0, width 250 gives a box at (50, 40)
                            ' sized 250 by 100.
                            If ._objDataReader("LEFT") = 0 Then
                                nLeft = 50
                            Else
                                nLeft = ._objDataReader("LEFT")
                            End If

                            If ._objDataReader("top") = 0 Then
                                nTop = 13
                            Else
                                nTop = ._objDataReader("top")
                            End If

                            If ._objDataReader("height") = 0 Then
                                nHeight = 100
                            Else
                                nHeight = ._objDataReader("height")
                            End If

                            If ._objDataReader("width") = 0 Then
                                nWidth = 600
                            Else
                                nWidth = ._objDataReader("width")
                            End If

                            'Nastavitev lastnosti
                            With objGroupBox
                                .Location = New Point(nLeft, nTop)
                                .Height = nHeight
                                .Width = nWidth
                                .Font = New System.Drawing.Font("Arial", 9.0!, Global.System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
                                ' Every box created here gets the same Name.
                                .Name = "FrameBox"
                                If Not _objPanel Is Nothing Then
                                    ' TabIndex is one past the number of controls already in the
                                    ' chosen container, so each later box gets a higher index.
                                    .TabIndex = _objPanel.Controls.Count + 1
                                Else
                                    .TabIndex = _objForma.Controls.Count + 1
                                End If
                                .TabStop = False
                                ' The caption comes from the oPIS column of the current row.
                                .Text = objHDA._objDataReader("oPIS").ToString

                            End With
                            ''Prepoznamo kam se dodaja kontrol
                            If Not _objPanel Is Nothing Then
                                _objPanel.Controls.Add(objGroupBox)
                            Else
                                _objForma.Controls.Add(objGroupBox)
                            End If



                        Loop
                    End If
                End With
            End Using

        Catch ex As Exception
            ' Any failure, including one part way through the rows, is only logged; boxes already
            ' added stay on the form.
            _HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            objGroupBox = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Works only if the BindingSource is in the same order as the grid's sorted column, because
    ''' the direction comes from the grid and the rows from bs.
    ''' </summary>
    Public Sub _IxdeRoSEEK(ByVal bs As BindingSource, ByVal Isci As String, ByVal _objDataGridview As DataGridView)
        Dim nMin As Long
        Dim nMax As Long
        Dim nMid As Long
        Dim trNext As DataRowView
        Dim strValType As String
        Dim sField As String
        Dim sSort As String = _objDataGridview.SortOrder.ToString.ToUpper
        Dim searchVal, dataVal As Object
        Dim strType As String
        If _objDataGridview.SortOrder.ToString = "None" Then
            MsgBox("NAJPREJ SORTIRAJ STOLPEC", MsgBoxStyle.Critical, "NAPAKA")
            Exit Sub
        End If
        sField = _objDataGridview.SortedColumn.Name
        Dim hasFound As Boolean = True
        ' Empty search text moves to the first row without searching.
        If Isci = "" Then
            bs.MoveFirst()
            Exit Sub
        End If
        nMin = 0
        nMax = bs.Count - 1
        If nMax = -1 Then
            Exit Sub
        End If
        ' The range [nMin, nMax] narrows until it is one row. When only two rows remain, it jumps
        ' to the upper end if ascending or stays at the lower end if descending. Ascending
        ' A,B,C,D,E searching "BB": mid 2 (C) sets nMax 2, mid 1 (B) sets nMin 1, then the jump
        ' gives 2, so it ends on C.
        Do Until nMax = nMin
            If sSort = "DESCENDING" And Int((nMax - nMin) / 2) = 0 Then nMax = nMin
            If sSort = "ASCENDING" And Int((nMax - nMin) / 2) = 0 Then nMin = nMax
            nMid = nMin + Int((nMax - nMin) / 2)
            ' The current row moves with each probe, and the comparisons below read this position
            ' back as nMid.
            bs.Position = nMid
            trNext = CType(bs(nMid), DataRowView)
            strValType = _objDataGridview.SortedColumn.ValueType.Name
            Select Case strValType
                Case "String", "Memo"
                    ' Both sides are upper-cased so the match ignores case.
                    dataVal = trNext(sField).ToString.ToUpper
                    searchVal = Isci.ToUpper
                Case "Boolean"
                    ' As numbers, False 0 and True 1, in the order the grid sorts them.
                    dataVal = IIf(JeNul(trNext(sField), False), 1, 0)
                    ' Search text that cannot be converted to Boolean raises an exception here,
                    ' which this method does not catch.
                    searchVal = IIf(CType(Isci, Boolean), 1, 0)
                Case "DateTime"
                    dataVal = JeNul(trNext(sField), #1/3/1900#)
                    ' Text that is not a date is replaced by the same fixed date that JeNul is
                    ' given for the cell.
                    searchVal = CType(IIf(IsDate(Isci), Isci, #1/3/1900#), Date)
                Case Else
                    dataVal = CDbl(JeNul(trNext(sField), 0))
                    ' Text that is not numeric is searched as 0.
                    searchVal = CType(IIf(IsNumeric(Isci), Isci, "0"), Double)
            End Select
            strType = _objDataGridview.SortedColumn.ValueType.Name
            Select Case strType
                Case "String", "Memo"
                    ' A positive result means the search text sorts after the row. Ascending, the
                    ' target lies at or above this position so nMin rises; descending, it lies at
                    ' or below so nMax falls.
                    If String.Compare(searchVal, dataVal) > 0 Then
                        If sSort = "ASCENDING" Then
                            nMin = bs.Position
                        Else
                            nMax = bs.Position
                        End If
                    ElseIf String.Compare(searchVal, dataVal) < 0 Then
                        If sSort = "ASCENDING" Then
                            nMax = bs.Position
                        Else
                            nMin = bs.Position
                        End If
                    Else
                        nMax = bs.Position
                        nMin = nMax
                    End If
                Case "Boolean"
                    ' Booleans were mapped to 0 and 1 above, so they use the numeric comparison.
                    GoTo INTEGER_STR
                Case "DateTime"
                    If CType(searchVal, Date) > CType(dataVal, Date) Then
                        If sSort = "ASCENDING" Then
                            nMin = bs.Position
                        Else
                            nMax = bs.Position
                        End If
                    ElseIf CType(searchVal, Date) < CType(dataVal, Date) Then
                        If sSort = "ASCENDING" Then
                            nMax = bs.Position
                        Else
                            nMin = bs.Position
                        End If
                    Else
                        nMax = bs.Position
                        nMin = nMax
                    End If
                Case Else
INTEGER_STR:
                    If searchVal > dataVal Then
                        If sSort = "ASCENDING" Then
                            nMin = bs.Position
                        Else
                            nMax = bs.Position
                        End If
                    ElseIf searchVal < dataVal Then
                        If sSort = "ASCENDING" Then
                            nMax = bs.Position
                        Else
                            nMin = bs.Position
                        End If
                    Else
                        nMax = bs.Position
                        nMin = nMax
                    End If
            End Select
            If (nMax - nMin) = 0 Then
                If hasFound Then hasFound = False Else Exit Do
            End If
        Loop
        ' The loop ends with nMax equal to nMin, the row that matches or, for a value not present,
        ' the row where the search settled.
        bs.Position = nMax
    End Sub
    Public Sub _ZapriConnectionBaza()
        'Zapri povezavo na bazo v mDic

        If Not AppVars._objConnBaza Is Nothing Then
            AppVars._objConnBaza.Dispose()
            AppVars._objConnBaza.Close()
            AppVars._objConnBaza = Nothing

        End If

        If Not AppVars._objConnBazaSQL Is Nothing Then
            AppVars._objConnBazaSQL.Dispose()
            AppVars._objConnBazaSQL.Close()
            AppVars._objConnBazaSQL = Nothing

        End If

    End Sub

End Module
