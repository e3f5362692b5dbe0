' Builds form controls at run time from rows of a database table, picked by a type code in column
' TIP and ordered by ZAPST. _Nalozi_Command makes one button per row and places it on a tab page,
' a panel or the form itself. _Nalozi_Option makes one captioned GroupBox of radio buttons and
' places it on a panel or the form. In the rows, LEFT and top set a control's position, with zero
' meaning compute a default, and tab chooses the tab page. Any exception is logged through
' HLovilecNapak._HisLog and stops the build, but controls added before it stay in place.
Imports Microsoft.Office.Interop
Imports ADODB
Imports CarlosAg.ExcelXmlWriter
Imports System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
Imports System.Runtime.Serialization.Formatters.Binary



Partial Module mDic

    ''' <summary>
    ''' Makes one button per row whose TIP equals _sTip. The button gets its caption from opis, an
    ''' icon chosen by that caption, and a position from the row or from spacing across the
    ''' container. When _objTabControl is given, the buttons go onto its pages and the tab control
    ''' is then added to the panel or form.
    ''' </summary>
    Public Sub _Nalozi_Command(ByVal _sTip As String, ByVal _sTabela As String, ByVal _objFrm As Form, _
                                Optional ByRef _objTabControl As TabControl = Nothing, Optional ByRef _objPanel As Panel = Nothing)

        ' Holds the icon for the current button only; it is set back to Nothing once used, so no
        ' icon carries over to the next button.
        Dim x As Bitmap
        'An ArrayList for storing references to the buttons
        Dim _objListaAButton As New ArrayList
        Dim _arrRow() As DataRow
        ' Copies the pages in their order, so the number in a row's tab column picks a page by
        ' position.
        Dim _arrlistaTabPage As New ArrayList
        Dim _iLeft As Integer
        Dim _iCount As Integer = 0
        Dim _iTop As Integer
        Dim _objAeButton As Button
        Dim _dt As New DataTable

        Try
            ' Always paired with ResumeLayout in the Finally block, so layout resumes even when
            ' the build fails.
            _objFrm.SuspendLayout()

            If _objTabControl IsNot Nothing Then
                For j As Integer = 0 To _objTabControl.TabPages.Count - 1
                    _arrlistaTabPage.Add(_objTabControl.TabPages(j))
                Next
            End If

            Using _o As New HDABase("D", 120)
                ' Any apostrophes in the type value are doubled so they stay inside the quoted
                ' literal; the table name is inserted as given.
                _o._sSQL = "SELECT *  FROM " & Trim(_sTabela) & " WHERE TIP='" & Replace(Trim(_sTip), "'", "''") & "' order by zapst"
                _o._FillDataTable(_dt)
            End Using

            ' The total button count drives the even spacing below.
            _iCount = _dt.Rows.Count
            _arrRow = _dt.Select()

            For i As Integer = 0 To UBound(_arrRow)

                _objAeButton = New Button

                _objAeButton.Text = _arrRow(i)("opis").ToString
                ' These buttons get DialogResult.Cancel, so clicking one on a modally shown form
                ' closes it with Cancel. This match is case-sensitive, unlike the icon match
                ' below, and in both the & mnemonic marker is removed first.
                If Replace(_objAeButton.Text, "&", "") = "Konec" Or Replace(_objAeButton.Text, "&", "") = "Prekini" Then
                    _objAeButton.DialogResult = DialogResult.Cancel
                End If

                ' The icon is chosen from the caption with & removed and in upper case. SHRANI
                ' matches anywhere in the caption, so a caption such as "Shrani kot" also gets the
                ' save icon.
                If Replace(_objAeButton.Text, "&", "").ToUpper = "PREKINI" Then
                    x = My.Resources.Prekini_16x16
                    x.MakeTransparent(Color.Magenta)
                    _objAeButton.Image = x

                ElseIf Replace(_objAeButton.Text, "&", "").ToUpper = "PREDOGLED" Then
                    x = My.Resources.PrintPreviewHS
                    x.MakeTransparent(Color.Magenta)
                    _objAeButton.Image = x

                ElseIf Replace(_objAeButton.Text, "&", "").ToUpper = "BRIŠI" Then
                    x = My.Resources.Brisi_Kos
                    x.MakeTransparent(Color.Magenta)
                    _objAeButton.Image = x

                ElseIf Replace(_objAeButton.Text, "&", "").ToUpper = "KONEC" Then
                    x = My.Resources.Prekini_16x16
                    x.MakeTransparent(Color.Magenta)
                    _objAeButton.Image = x

                ElseIf Replace(_objAeButton.Text, "&", "").ToUpper = "TISKAJ" Then
                    x = My.Resources.PrintHS
                    x.MakeTransparent(Color.Magenta)
                    _objAeButton.Image = x

                ElseIf Replace(_objAeButton.Text, "&", "").ToUpper = "KOPIRAJ" Then
                    x = My.Resources.CopyHS
                    x.MakeTransparent(Color.Magenta)
                    _objAeButton.Image = x

                ElseIf Replace(_objAeButton.Text, "&", "").ToUpper = "NAPREJ" Then
                    x = My.Resources.NavForward
                    x.MakeTransparent(Color.Magenta)
                    _objAeButton.Image = x

                ElseIf Replace(_objAeButton.Text, "&", "").ToUpper = "NALOŽI" Then
                    x = My.Resources.OpenSelectedItemHS
                    x.MakeTransparent(Color.Magenta)
                    _objAeButton.Image = x

                ElseIf Replace(_objAeButton.Text, "&", "").ToUpper = "POMOČ" Then
                    x = My.Resources.Help
                    x.MakeTransparent(Color.Magenta)
                    _objAeButton.Image = x
                ElseIf Replace(_objAeButton.Text, "&", "").ToUpper = "DOBAVNICA" Then
                    If x IsNot Nothing Then
                        x.MakeTransparent(Color.Magenta)
                        _objAeButton.Image = x
                    End If
                ElseIf InStr(Replace(_objAeButton.Text, "&", "").ToUpper, "SHRANI") <> 0 Then

                    x = My.Resources.saveHS
                    x.MakeTransparent(Color.Magenta)
                    _objAeButton.Image = x

                End If

                ' Only buttons that got an icon get the image-before-text layout; x is then
                ' cleared for the next row.
                If x IsNot Nothing Then
                    _objAeButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                    _objAeButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
                    _objAeButton.BackColor = System.Drawing.Color.Transparent
                    _objAeButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                    x = Nothing
                End If

                _objAeButton.Name = "Button"
                _objAeButton.Font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point, CType(238, Byte))

                _objAeButton.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                _objAeButton.AutoEllipsis = True
                _objAeButton.UseVisualStyleBackColor = True
                _objAeButton.TabStop = True
                _objAeButton.Visible = True
                _objAeButton.AutoSize = True
                _objAeButton.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowOnly
                ' Tab order follows ZAPST order, starting at 107.
                _objAeButton.TabIndex = 100 + i + 7

                'Width - buttonWidth - expected buttons to be used / buttons to be used + to factor spacing
                If _arrRow(i)("LEFT") = 0 Then
                    ' When LEFT is 0, buttons are spread evenly across the panel or form. The gap
                    ' is (container width minus count times button width) divided by (count plus
                    ' 1). For example, with a width of 800, three buttons and a width of 75, the
                    ' gap is 143.75, which gives x = 134 and 352 for the first two after Integer
                    ' rounding. The width used is the button's width before the fixed size is set
                    ' further down.
                    If _objPanel IsNot Nothing Then
                        If _iCount > 7 Then
                            ' With more than seven buttons, 10*(i-1) is added, so the first button
                            ' moves 10 to the left and each later one moves 10 further right.
                            _iLeft = (-10 + (_objPanel.Width - _iCount * _objAeButton.Width) / (_iCount + 1) * (i + 1)) + i * _objAeButton.Width + 10 * (i - 1)
                        Else
                            _iLeft = (-10 + (_objPanel.Width - _iCount * _objAeButton.Width) / (_iCount + 1) * (i + 1)) + i * _objAeButton.Width
                        End If
                    Else
                        ' On the form itself the extra step for more than seven buttons is 25
                        ' instead of 10.
                        If _iCount > 7 Then _
                        _iLeft = (-10 + (_objFrm.Width - _iCount * _objAeButton.Width) / (_iCount + 1) * (i + 1)) + i * _objAeButton.Width + 25 * (i - 1) _
                        Else _
                        _iLeft = (-10 + (_objFrm.Width - _iCount * _objAeButton.Width) / (_iCount + 1) * (i + 1)) + i * _objAeButton.Width
                    End If
                Else
                    ' A nonzero LEFT is used exactly as stored.
                    _iLeft = _arrRow(i)("LEFT")
                End If

                If _objTabControl IsNot Nothing Then
                    ' Under a tab control, top 0 places the button below the tab control by its
                    ' height plus the button height plus 10.
                    If _arrRow(i)("top") = 0 Then _iTop = _objTabControl.Height + _objAeButton.Height + 10 _
                    Else _iTop = _arrRow(i)("top")
                Else
                    If _objPanel IsNot Nothing Then
                        ' Inside a panel, top is used as stored, even when it is 0.
                        _iTop = _arrRow(i)("top")
                    Else
                        ' On the form, top 0 puts the button near the bottom edge. For example, a
                        ' form height of 400 and a button height of 23 give 307.
                        If _arrRow(i)("top") = 0 Then _iTop = _objFrm.Height - _objAeButton.Height - 70 _
                        Else _iTop = _arrRow(i)("top")
                    End If
                End If
                ' A negative top is clamped to 0 so the button stays on the container.
                If _iTop < 0 Then _iTop = 0

                _objAeButton.Location = New System.Drawing.Point(_iLeft, _iTop)
                ' The fixed size 107x32 is set after positioning, so the formulas above used the
                ' button's earlier size.
                _objAeButton.Size = New System.Drawing.Size(107, 32)

                _objListaAButton.Add(_objAeButton)

                If _objTabControl IsNot Nothing Then
                    ' A tab value of "" or "0" puts the button on the first page. Otherwise the
                    ' value indexes the page list, and a value past the last page throws, which
                    ' ends the build.
                    If _arrRow(i)("tab").ToString <> "" And _arrRow(i)("tab").ToString <> "0" Then _
                    _arrlistaTabPage(_arrRow(i)("tab")).Controls.Add(_objListaAButton(i)) _
                    Else _arrlistaTabPage(0).Controls.Add(_objListaAButton(i))
                Else
                    If _objPanel IsNot Nothing Then
                        _objPanel.Controls.Add(_objListaAButton(i))
                    Else
                        _objFrm.Controls.Add(_objListaAButton(i))
                    End If
                End If

            Next i

            ' The tab control is added only after its pages hold the buttons, and it goes into the
            ' panel when one is given.
            If _objTabControl IsNot Nothing Then
                If _objPanel IsNot Nothing Then _objPanel.Controls.Add(_objTabControl) _
                Else _objFrm.Controls.Add(_objTabControl)
            End If

        Catch ex As Exception
            ' The error is only logged; the method does not rethrow it.
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            _arrRow = Nothing
            _objListaAButton = Nothing
            _arrlistaTabPage = Nothing
            _objAeButton = Nothing
            _dt.Clear()
            _dt.Dispose()
            _dt = Nothing
            ' Resuming layout lets the form lay out all the added buttons in one pass.
            _objFrm.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Builds one GroupBox whose caption and position come from the first row for _sTipFr. It fills
    ''' the box with one radio button per row for _sTip, then sizes the box from where those options
    ''' were placed.
    ''' </summary>
    Public Sub _Nalozi_Option(ByVal _sTip As String, ByVal _sTabela As String, _
                                ByVal _objForma As Form, Optional ByVal _sTipFr As String = "", _
                                Optional ByRef _objPanel As Panel = Nothing)
        ' Starts at 0 and becomes the group height: 25 for each option without an explicit top, and
        ' at least 25 times the top of an option that has one.
        Dim _iTopSkupinaGlobal As Integer

        Dim _objListaAButton As New ArrayList
        Dim _arrRow() As DataRow
        Dim _iMaxSirina As Integer
        Dim _iTopSkupina As Integer
        Dim _iLeftSkupina As Integer
        Dim _dt As New DataTable
        Dim _objSkupina As GroupBox
        Dim _objRButton As RadioButton

        Try
            Using _o As New HDABase("D", 120)
                ' This first query uses _sTipFr and reads only its first row, the caption row.
                _o._sSQL = "SELECT * FROM " & Trim(_sTabela) & " WHERE TIP='" & Replace(Trim(_sTipFr), "'", "''") & "' ORDER BY ZAPST"
                _o._FillDataTable(_dt)
            End Using

            _arrRow = _dt.Select()

            _objSkupina = Nothing
            _objRButton = Nothing
            _iMaxSirina = 0

            ' With no caption row nothing is built, and the options query does not run.
            If UBound(_arrRow) >= 0 Then
                _objSkupina = New GroupBox

                ' For the group, LEFT 0 defaults to 50 and top 0 defaults to 13.
                If _arrRow(0)("LEFT") = 0 Then _
                _iLeftSkupina = 50 _
                Else _iLeftSkupina = _arrRow(0)("LEFT")

                If _arrRow(0)("top") = 0 Then _iTopSkupina = 13 _
                Else _iTopSkupina = _arrRow(0)("top")

                _objSkupina.Location = New Point(_iLeftSkupina, _iTopSkupina)
                _objSkupina.Font = New Font("Arial", 9, FontStyle.Bold, GraphicsUnit.Point, CType(238, Byte))
                _objSkupina.Name = "GroupBox"
                ' The TabIndex is one past the number of controls already in the target container.
                If _objPanel IsNot Nothing Then _
                _objSkupina.TabIndex = _objPanel.Controls.Count + 1 _
                Else _objSkupina.TabIndex = _objForma.Controls.Count + 1

                _objSkupina.TabStop = False
                _objSkupina.Text = _arrRow(0)("oPIS").ToString
                _arrRow = Nothing
                _dt.Clear()

                ' The same table is queried again, now with _sTip, for the options; _dt was
                ' cleared first so the caption row does not remain.
                Using _o As New HDABase("D", 120)
                    _o._sSQL = "SELECT * FROM " & Trim(_sTabela) & " WHERE TIP='" & Replace(Trim(_sTip), "'", "''") & "' ORDER BY ZAPST"
                    _o._FillDataTable(_dt)
                End Using

                _arrRow = _dt.Select()

                Dim _iStevecOption As Integer = 0
                Dim _iStevecSkupina As Integer = 0
                _iTopSkupina = 0
                ' From here on these two variables hold option positions inside the group, not the
                ' group's own position.
                _iLeftSkupina = 22

                For m As Integer = 0 To UBound(_arrRow)


                    _objRButton = New RadioButton
                    _objRButton.AutoSize = True
                    _objRButton.Text = _arrRow(m)("oPIS").ToString

                    ' Any non-empty defaultvrednost marks the option as checked.
                    If _arrRow(m)("defaultvrednost").ToString <> "" Then _
                     _objRButton.Checked = True _
                    Else _
                    _objRButton.Checked = False

                    ' Options without a top are stacked 20 apart starting at 15, so the first
                    ' three sit at 15, 35 and 55. Each one adds 25 to the group height.
                    If _arrRow(m)("top").ToString = "" OrElse _arrRow(m)("top") = 0 Then
                        _iTopSkupina = 20 * _iStevecOption + 15
                        _iLeftSkupina = 22
                        _iTopSkupinaGlobal += 25
                    Else
                        ' An explicit top is a 1-based slot, so top 3 gives y = 55, the same place
                        ' the third stacked option would get.
                        _iTopSkupina = (_arrRow(m)("top") - 1) * 20 + 15
                        ' The group is as high as the stacked options up to this one would make it.
                        If _iTopSkupinaGlobal < _arrRow(m)("top") * 25 Then _iTopSkupinaGlobal = _arrRow(m)("top") * 25
                        If _arrRow(m)("left").ToString <> "" AndAlso _arrRow(m)("left") <> 0 Then _
                        _iLeftSkupina = _arrRow(m)("left") _
                        Else _iLeftSkupina = 22

                        ' Only options with an explicit top add this 5-pixel margin to the width
                        ' estimate.
                        If _iMaxSirina < _iLeftSkupina + _objRButton.Text.Length * 8 + 5 Then _iMaxSirina = _iLeftSkupina + _objRButton.Text.Length * 8 + 5

                    End If

                    _objRButton.Location = New Point(_iLeftSkupina, _iTopSkupina)
                    ' Every option comes from rows filtered on the same TIP, so they share one
                    ' Name; what tells them apart is the Tag.
                    _objRButton.Name = _arrRow(m)("TIP").ToString.ToUpper
                    _objRButton.Size = New System.Drawing.Size(90, 17)
                    Dim _sEvent As String
                    ' The Tag has the form FORMULA:DATAFIELD, with the formula in upper case and
                    ' the field as stored. For example, formula "sum" and field Znesek give
                    ' "SUM:Znesek".
                    _sEvent = _arrRow(m)("formula").ToString.ToUpper & ":" & _arrRow(m)("DATAFIELD").ToString
                    _objRButton.Tag = _sEvent
                    _objRButton.TabIndex = _iStevecSkupina + 1
                    _objRButton.TabStop = True
                    _objRButton.UseVisualStyleBackColor = True

                    ' The width is estimated at 8 pixels per caption character from the option's
                    ' left edge. For example, left 22 and a 3-character caption give 46.
                    If _iMaxSirina < _iLeftSkupina + _objRButton.Text.Length * 8 Then _iMaxSirina = _iLeftSkupina + _objRButton.Text.Length * 8

                    _objListaAButton.Add(_objRButton)

                    ' The index equals this option's position in the list, so it refers to the
                    ' button just added.
                    _objSkupina.Controls.Add(_objListaAButton(_iStevecOption))

                    _iStevecOption += 1
                    _iStevecSkupina += 1
                Next m

                ' Groups with fewer than three options get 10 extra height. For example, two
                ' stacked options give 50 + 10 = 60.
                If _iStevecOption < 3 Then _iTopSkupinaGlobal += 10
                _objSkupina.Height = _iTopSkupinaGlobal
                ' The group is also made at least as wide as its own caption, again at 8 pixels
                ' per character.
                If _iMaxSirina < _objSkupina.Text.Length * 8 Then _iMaxSirina = _objSkupina.Text.Length * 8
                _objSkupina.Width = _iMaxSirina

                ' The finished group goes into the panel when one is given, otherwise onto the
                ' form.
                If _objPanel IsNot Nothing Then _objPanel.Controls.Add(_objSkupina) _
                Else _objForma.Controls.Add(_objSkupina)

            End If

        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            ' These steps run whether or not the build failed, and they release the table used by
            ' both queries.
            _arrRow = Nothing
            _objSkupina = Nothing
            _objRButton = Nothing
            _dt.Clear()
            _dt.Dispose()
            _dt = Nothing
        End Try

    End Sub

End Module
