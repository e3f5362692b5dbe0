' Shared helpers for search, dialogs and data access: a late-bound search of an ArrayList by code
' and stop date, wrappers that set up and show the MojMsgBox and MojInputBox forms, a
' Nothing/DBNull fallback, and a one-call fill of a DataTable through HDABase. Each helper stands
' alone and none of them reads the two public fields.
Partial Module mDic
    Public _sSifraIzpisa As String
    Public _sIme_Sifranta As String

    ''' <summary>
    ''' Returns the index of the first item at or after _nStart whose _sSifra matches cKaj ignoring
    ''' case and whose _dZaustavitve equals _dDatum, or -1 if none does or the list is empty.
    ''' Members are read through late binding, so each item must expose both of them. For example,
    ''' with _nStart = 2 and matches at indexes 1 and 3, the result is 3.
    ''' </summary>
    Public Function _ASCAND(ByRef _aArray As ArrayList, ByVal cKaj As String, ByVal _dDatum As Date, Optional ByVal _nStart As Integer = 0) As Integer
        Dim nKazalec As Integer = 0
        Dim bNajden As Boolean = False
        Dim item, obj As Object
        For Each item In _aArray
            obj = item
            ' Items before _nStart are still walked so that nKazalec stays equal to the item's
            ' position in the list.
            If nKazalec >= _nStart Then
                ' An item whose stop date is Nothing is taken as not matching.
                If ((obj._sSifra.ToString.ToUpper = cKaj.ToUpper) And IIf(obj._dzaustavitve Is Nothing, False, obj._dZaustavitve = _dDatum)) Then
                    bNajden = True
                    Exit For
                End If
            End If
            nKazalec += 1
        Next

        If bNajden = True Then
            Return nKazalec
        Else
            Return -1
        End If
    End Function


    ''' <summary>
    ''' Shows MojMsgBox with the buttons, icon and default button asked for, the text _sPoudarek
    ''' (and _sPoudarek2) emphasised in it, and returns the button the user chose.
    ''' </summary>
    Public Function _MojMsg(ByVal _sBesedilo As String, ByVal _sNaslov As String, ByVal _objGumbi As MessageBoxButtons, _
            ByVal _objIkona As MessageBoxIcon, ByVal _objPrivzetiGumb As MessageBoxDefaultButton, _
            Optional ByVal _sPoudarek As String = "", Optional ByVal _sPoudarek2 As String = "") As DialogResult
        Using _objMsg As New MojMsgBox
            _objMsg.Text = _sNaslov
            ' The text box gets its handle first: formatting set before the handle exists is lost.
            Dim _nRoc As IntPtr = _objMsg.RichTextBox1.Handle
            _objMsg.RichTextBox1.Text = _sBesedilo
            For Each _sPoud As String In New String() {_sPoudarek, _sPoudarek2}
                Dim _nZac As Integer = -1
                ' IndexOf finds only the first occurrence, so only that one is emphasised. For
                ' example, "Delete 12 rows?" with _sPoudarek "12" selects 2 characters from index
                ' 7. An empty emphasis string leaves _nZac at -1 and is skipped.
                If _sPoud <> "" And _sBesedilo IsNot Nothing Then _nZac = _sBesedilo.IndexOf(_sPoud)
                If _nZac >= 0 Then
                    _objMsg.RichTextBox1.Select(_nZac, _sPoud.Length)
                    _objMsg.RichTextBox1.SelectionFont = New Font(_objMsg.RichTextBox1.Font, FontStyle.Bold Or FontStyle.Underline)
                    _objMsg.RichTextBox1.SelectionColor = Color.Red
                End If
            Next
            ' Clears the selection and puts the caret at the start, so no emphasised text is left
            ' highlighted when the dialog opens.
            _objMsg.RichTextBox1.Select(0, 0)
            Select Case _objGumbi
                Case MessageBoxButtons.OK
                    _objMsg._OKButton.Visible = True
                Case MessageBoxButtons.OKCancel
                    _objMsg._OKButton.Visible = True
                    _objMsg._CancelButton.Visible = True
                Case MessageBoxButtons.YesNo
                    _objMsg._YesButton.Visible = True
                    _objMsg._NoButton.Visible = True
                Case MessageBoxButtons.YesNoCancel
                    _objMsg._YesButton.Visible = True
                    _objMsg._NoButton.Visible = True
                    _objMsg._CancelButton.Visible = True
                Case MessageBoxButtons.RetryCancel
                    _objMsg._RetryButton.Visible = True
                    _objMsg._CancelButton.Visible = True
                Case MessageBoxButtons.AbortRetryIgnore
                    _objMsg._AbortButton.Visible = True
                    _objMsg._RetryButton.Visible = True
                    _objMsg._IgnorButton.Visible = True
            End Select
            ' An icon value other than these four leaves the picture box without an image.
            Select Case _objIkona
                Case MessageBoxIcon.Error
                    _objMsg.PictureBox1.Image = SystemIcons.Error.ToBitmap
                Case MessageBoxIcon.Question
                    _objMsg.PictureBox1.Image = SystemIcons.Question.ToBitmap
                Case MessageBoxIcon.Warning
                    _objMsg.PictureBox1.Image = SystemIcons.Warning.ToBitmap
                Case MessageBoxIcon.Information
                    _objMsg.PictureBox1.Image = SystemIcons.Information.ToBitmap
            End Select
            ' Any value other than Button2 or Button3 makes the first button the default.
            Select Case _objPrivzetiGumb
                Case MessageBoxDefaultButton.Button2
                    _objMsg._nButt = 2
                Case MessageBoxDefaultButton.Button3
                    _objMsg._nButt = 3
                Case Else
                    _objMsg._nButt = 1
            End Select
            ' The result is taken from ShowDialog before Using disposes the form.
            Return _objMsg.ShowDialog()
        End Using
    End Function

    ''' <summary>
    ''' Shows MojInputBox with the prompt, title and starting text; _sSifrant turns on its lookup
    ''' button and _sVrniPolje names the field it returns. Returns the text on OK, else "".
    ''' </summary>
    Public Function _MojInputBox(ByVal _sVprasanje As String, ByVal _sNaslov As String, Optional ByVal _sPrivzeto As String = "", _
            Optional ByVal _sSifrant As String = "", Optional ByVal _sVrniPolje As String = "") As String
        Using _objInput As New MojInputBox
            _objInput.Text = _sNaslov
            _objInput.RichTextBox1.Text = _sVprasanje
            _objInput._objTextBox.Text = _sPrivzeto
            _objInput._sSifrant = _sSifrant
            _objInput._sVrniPolje = _sVrniPolje
            If _objInput.ShowDialog() = DialogResult.OK Then Return _objInput._objTextBox.Text
        End Using
        ' This line is reached only when the dialog ends other than with OK. Because it also
        ' returns "", a caller cannot tell a cancel apart from an empty answer confirmed with OK.
        Return ""
    End Function

    ''' <summary>
    ''' The value, or _objPrivzeto when it is Nothing or DBNull.
    ''' </summary>
    Public Function JeNul(ByVal _objVrednost As Object, ByVal _objPrivzeto As Object) As Object
        ' Nothing is tested first and OrElse short-circuits, so IsDBNull runs only on a real
        ' value.
        If _objVrednost Is Nothing OrElse IsDBNull(_objVrednost) Then Return _objPrivzeto
        Return _objVrednost
    End Function

    ''' <summary>
    ''' Fills _objDT from _sSQL on the database of type _sTipBaze.
    ''' </summary>
    Public Sub _MyFillDataTable(ByRef _objDT As DataTable, ByVal _sTipBaze As String, ByVal _sSQL As String, Optional ByVal _nTimeOut As Integer = 120)
        Using _objBaza As New HDABase(_sTipBaze, _nTimeOut)
            ' The SQL must be set on the HDABase object before _FillDataTable runs. Using then
            ' disposes the object once the table has been filled.
            _objBaza._sSQL = _sSQL
            _objBaza._FillDataTable(_objDT)
        End Using
    End Sub

End Module
