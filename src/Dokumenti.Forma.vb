Imports HDB = CynoTia
Partial Public Class Dokumenti
    Inherits System.Windows.Forms.Form

    Private Sub Dokumenti_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _VAR("STARNOV", Me, Nothing) <> "NOV" Then
            'Zeni torej nastavim če uporablja kdo drug kot pa jaz
            Using odb As New hdb.HDABase("P", 120)
                odb._sSQL = "UPDATE " & Trim(_sTabelaGlava) & " SET UPORABNIK='' WHERE STEVILKA='" & Replace(_sStevilkaDok, "'", "''") & "'"
                odb._ExecuteStoredProcedure()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Alt+P switches packaging on or off for the line form, so a picked article brings, or stops
    ''' bringing, its package quantity. Dokumenti_Resize sets the flag again from AKTIVPAK and the
    ''' document type, so the switch holds only until the next resize.
    ''' </summary>
    Private Sub Dokumenti_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Alt And e.KeyCode = Keys.P Then
            If _objFormaVrstica._bUporPakiranje Then
                _objFormaVrstica._bUporPakiranje = False
                _MojMsg("Uporaba pakiranja je deaktivirana!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "deaktivirana", "")
            Else
                _objFormaVrstica._bUporPakiranje = True
                _MojMsg("Uporaba pakiranja je aktivirana!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, "aktivirana", "")
            End If
        End If
    End Sub

    Private Sub Dokumenti_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        '1.element naj dobi fokus 
        _VrniHitext("STEVILKA1", Me).Focus()
    End Sub

    ''' <summary>
    ''' Controls.Find matches by control name in nested containers too. It links each found HiText
    ''' to its six handlers and each Button to _MojButton_Click. A second call adds a second copy of
    ''' every handler.
    ''' </summary>
    Public Sub _Preusmeritve()
        Dim uControls() As Control
        Dim uButton As Button
        Dim _MojHiText As HiText
        Try
            Dim i As Integer
            uControls = Me.Controls.Find("HiText", True)
            If uControls.GetLength(0) > 0 Then
                For i = 0 To uControls.Length - 1
                    _MojHiText = uControls(i)
                    AddHandler _MojHiText._KeyDown, AddressOf _MojHiText_KeyDown
                    AddHandler _MojHiText._Validating, AddressOf _MojHiText_Validating
                    AddHandler _MojHiText._GotFocus, AddressOf _MojHiText_GotFocus
                    AddHandler _MojHiText._LostFocus, AddressOf _MojHiText_LostFocus
                    AddHandler _MojHiText._MouseDown, AddressOf _MojHiText_MouseDown
                    AddHandler _MojHiText._TextChanged, AddressOf _MojHiText_TextChanged
                Next
            End If
            uControls = Me.Controls.Find("Button", True)
            If uControls.GetLength(0) > 0 Then
                For i = 0 To uControls.Length - 1
                    uButton = uControls(i)
                    AddHandler uButton.Click, AddressOf _MojButton_Click
                Next
            End If
        Catch ex As Exception
            _HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            _MojHiText = Nothing
            uButton = Nothing
            uControls = Nothing
        End Try
    End Sub

	''' <summary>
	''' The KRAJ field suggests relations once at least two characters are typed. Typing "Lj"
	''' searches relacije for names containing "Lj" and lists each match as "SIFRA; naziv" in
	''' ListBox2. It then grows the control to the text box plus the list.
	''' </summary>
	Public Sub _MojHiText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim MojHiText As HiText = sender
		If MojHiText._sDataField.ToUpper = "KRAJ" Then
			If MojHiText._Vsebina.Length >= 2 Then
				Dim dt2 As New DataTable
				Using conn As New hdb.HDABase("P", 120)
					' Apostrophes are doubled. A % or _ the user types still acts as a LIKE
					' wildcard.
					conn._sSQL = "SELECT  a.naziv,a.sifra from relacije a WHERE A.naziv LIKE '%" & Replace(MojHiText._Vsebina, "'", "''") & "%'"
					conn._FillDataTable(dt2)
				End Using
				' With no match the list is emptied and hidden, so stale suggestions from earlier
				' text do not stay visible.
				If dt2.Rows.Count = 0 Then
					MojHiText.ListBox2.Items.Clear()
					MojHiText.ListBox2.Visible = False
					Exit Sub
				End If
				MojHiText.ListBox2.Items.Clear()
				For i As Integer = 0 To dt2.Rows.Count - 1
					MojHiText.ListBox2.Items.Add(dt2.Rows(i).Item("SIFRA").ToString & "; " & dt2.Rows(i).Item("naziv").ToString)
				Next
				MojHiText.ListBox2.Visible = True
				MojHiText.Height = MojHiText._uTextBox.Height + MojHiText.ListBox2.Height
			Else
				MojHiText.ListBox2.Visible = False
			End If
		End If
	End Sub

End Class
