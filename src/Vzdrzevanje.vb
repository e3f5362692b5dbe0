' Edit form whose behaviour depends on the table code held in _sTabelaDic. The caller sets the
' code and calls _Azuriraj, which wires shared handlers to every nested control named HiText or
' Button. Buttons and Escape store a result word in Tag and hide the form rather than closing it,
' so the caller can read Tag afterwards. On Shown, focus goes to a field picked per table. For the
' normativ tables, leaving PODSIFRA looks the article up in blago and passes its data on through
' mDic._VAR.
Imports System.ComponentModel
Public Class Vzdrzevanje
    ''' <summary>
    ''' _sTabelaDic is compared against fixed table codes in _MojHiText_Validating and
    ''' ProdajaVzdrzevanje_Shown, so it must be set before the form is shown.
    ''' </summary>
    Public _sTabelaDic, _sStevilkaDok, _sTmpSifra As String, _objTmpDT As DataTable

    Public Sub _MojHiText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Escape inside a field closes the form and leaves Tag as it is, unlike Escape at form
        ' level, which hides the form with Tag "Prekini".
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf sender.name = "HiText" Then
            Dim objTmp As HiText = CType(sender, HiText)
        End If
    End Sub
    Public Sub _MojHiText_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This uses late binding on sender. Whatever branch is taken, Tag holds the caption
        ' without ampersands, so "&Naprej" becomes "Naprej".
        If sender.name.ToString.ToUpper = "BUTTON" Then
            Me.Tag = Replace(sender.TEXT.ToString, "&", "")
            If Replace(sender.TEXT.ToString.ToUpper, "&", "") = "PREKINI" Then
                Me.Hide()
            ElseIf Replace(sender.TEXT.ToString.ToUpper, "&", "") = "NAPREJ" Then
                Me.Hide()
            ElseIf Replace(sender.TEXT.ToString.ToUpper, "&", "") = "PORAZDELI" Then
                Me.Hide()
            End If
        End If
    End Sub
    Public Sub _MojHiText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If sender.name.ToString.ToUpper = "HITEXT" Then
                Dim objTmp As HiText = CType(sender, HiText)
                ' The content on entry is kept in _StaraVred, so later code can compare it with
                ' the edited value.
                objTmp._StaraVred = objTmp._Vsebina
                sender = objTmp

                ToolStripStatusLabel1.Text = objTmp._Pomoc

            End If
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString)
        End Try

        Return
    End Sub

    Public Sub _MojHiText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Public Sub _MojHiText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub
    Public Sub _MojHiText_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim objTmpHitext As HiText
        Try
            objTmpHitext = CType(sender, HiText)

            ' The article lookup runs only for these three normativ tables and only when the field
            ' bound to PODSIFRA is left.
            If _sTabelaDic = "NORMATIV" Or _sTabelaDic = "NORMATIV_FK" Or _sTabelaDic = "NORMATIV_FR" Then

                If objTmpHitext._sDataField = "PODSIFRA" Then
                    Dim myodbc As New HDABase("P", 120)
                    Try
                        ' Single quotes are doubled, so O'X becomes 'O''X'. The left join still
                        ' returns an article that has no blagoloc row.
                        myodbc._sSQL = "select * from blago b left join blagoloc bl on b.sifrablaga=bl.sifrablagal where b.sifrablaga='" & Replace(objTmpHitext._Vsebina, "'", "''") & "'"
                        myodbc._FillDataReader()
                        ' Only the first matching row is read.
                        If myodbc._objDataReader.HasRows = True Then
                            myodbc._objDataReader.Read()
                            mDic._VAR("NAZIVN", Me, myodbc._objDataReader("NAZIV"))

                            mDic._VAR("ENOTAN", Me, myodbc._objDataReader("ME"))
                            mDic._VAR("STANDARDN", Me, myodbc._objDataReader("STANDARD"))
                            mDic._VAR("TIPBLAGA", Me, myodbc._objDataReader("TIPBLAGA"))
                            ' trenutni cenik 
                            If myodbc._objDataReader("TIPBLAGA") = "P" Or myodbc._objDataReader("TIPBLAGA") = "I" Then
                                mDic._VAR("NABCENA", Me, myodbc._objDataReader("PRZNABCENA"))
                            Else
                                mDic._VAR("NABCENA", Me, myodbc._objDataReader("MZNABCENA"))
                            End If

                            mDic._VAR("PLANCENA", Me, myodbc._objDataReader("PLANCENA"))
                            mDic._VAR("KALKCENA", Me, myodbc._objDataReader("KALKCENA"))
                            mDic._VAR("DATUM", Me, myodbc._objDataReader("DATUMZNAB").ToString)

                        Else
                            mDic._VAR("NAZIVN", Me, "")
                            mDic._VAR("TIPBLAGA", Me, "")
                            mDic._VAR("ENOTAN", Me, "")
                            mDic._VAR("STANDARDN", Me, "")

                            mDic._VAR("NABCENA", Me, 0)
                            mDic._VAR("PLANCENA", Me, 0)
                            mDic._VAR("KALKCENA", Me, 0)
                            mDic._VAR("DATUM", Me, "")
                        End If

                    Finally
                        ' The reader is disposed even when a read throws. That exception then
                        ' reaches the outer Catch, where it is logged.
                        If Not myodbc Is Nothing Then
                            myodbc.Dispose()
                        End If
                    End Try


                    If AppVars._VARGLOB("TIPCENEPROIZ", "S") = "P" Then
                        'vrocna
                    End If


                End If
            End If

        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString)

            Return
        Finally
            objTmpHitext = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Each call adds all handlers again, so calling it twice would run every handler twice per
    ''' event.
    ''' </summary>
    Public Sub _Azuriraj()
        _Preusmeritve()

        ' The strip sits 35 pixels above the bottom edge. For example, Height 400 and a strip
        ' height of 22 give Top 343.
        StatusStrip1.Top = Me.Height - StatusStrip1.Height - 35
    End Sub
    Public Sub _Preusmeritve()
        'preusmeri eventhandler na poseben handler da vse lovi avtomatsko
        Dim objTmpButton As Button, objTmpHitext As HiText
        Try

            ' Find searches nested containers and matches by control Name, not by type. If a
            ' control named HiText is not a HiText, CType throws, the Catch logs it, and the
            ' remaining controls stay unwired.
            Dim ArrFound As Control() = Me.Controls.Find("HiText", True)
            If ArrFound.GetLength(0) > 0 Then
                For icnt As Integer = 0 To ArrFound.Length - 1
                    objTmpHitext = CType(ArrFound(icnt), HiText)
                    AddHandler objTmpHitext._KeyDown, AddressOf _MojHiText_KeyDown
                    AddHandler objTmpHitext._Validating, AddressOf _MojHiText_Validating
                    AddHandler objTmpHitext._Click, AddressOf _MojHiText_Click
                    AddHandler objTmpHitext._GotFocus, AddressOf _MojHiText_GotFocus
                    AddHandler objTmpHitext._LostFocus, AddressOf _MojHiText_LostFocus
                    AddHandler objTmpHitext._MouseDown, AddressOf _MojHiText_MouseDown


                Next
            End If

            ArrFound = Me.Controls.Find("Button", True)
            If ArrFound.GetLength(0) > 0 Then
                For icnt As Integer = 0 To ArrFound.Length - 1
                    objTmpButton = CType(ArrFound(icnt), Button)
                    ' Any button hides the form through _MojButton_Click, whatever its caption.
                    AddHandler objTmpButton.Click, AddressOf _MojButton_Click
                Next
            End If

        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString)

            Return
        Finally
            objTmpButton = Nothing
            objTmpHitext = Nothing
        End Try
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub _MojButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Tag carries the clicked caption without ampersands to the caller, which regains control
        ' once the form is hidden.
        Me.Tag = Replace(sender.TEXT.ToString, "&", "")

        Me.Hide()

    End Sub

    Private Sub ProdajaVzdrzevanje_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then

            ' "Prekini" is the same value a Prekini button would leave in Tag.
            Me.Tag = "Prekini"
            Me.Hide()
        End If
    End Sub

    Private Sub ProdajaVzdrzevanje_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' The table checks run in order, and the first match sets focus and exits.
    ''' </summary>
    Private Sub ProdajaVzdrzevanje_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim objTmpHiText As HiText
        If _sTabelaDic = "PREJODV" Or _sTabelaDic = "INTRASTAT" Then
            mDic._Vrni_IndexHItext(0, Me).Focus()
            Exit Sub
        End If

        If _sTabelaDic = "INTRRACPR" Then
            mDic._VrniHitext("TARIFNAST", Me).Focus()
            Exit Sub
        End If
        If _sTabelaDic = "GRUPPROC" Then
            mDic._VrniHitext("SIFRAGRUPE", Me).Focus()
            Exit Sub
        End If
        If _sTabelaDic = "CENIKKUP" Then
            mDic._VrniHitext("SIFRABLAGA", Me).Focus()
            Exit Sub
        End If

        ' These are prefix checks. "GN_X" matches on its first 3 characters and "INTRA_X" on its
        ' first 6. "INTRASTAT" never gets here, because it is handled above.
        If SplosneFinP._Left(_sTabelaDic, 3) = "GN_" Or _sTabelaDic = "PROGINF" Or _sTabelaDic = "PROGGLOBNAST" Or SplosneFinP._Left(_sTabelaDic, 6) = "INTRA_" Then
            mDic._Vrni_IndexHItext(0, Me).Focus()
            Exit Sub
        End If

        If _sTabelaDic = "HRACUN" Then
            mDic._Vrni_IndexHItext(0, Me).Focus()
            Exit Sub
        End If

        If _sTabelaDic = "GPARAMHB" Then
            mDic._Vrni_IndexHItext(1, Me).Focus()
            Exit Sub
        End If

        If _sTabelaDic = "I_SIFRANT" Then
            mDic._Vrni_IndexHItext(1, Me).Focus()
            Exit Sub
        End If

        If _sTabelaDic = "OBDCENIKA" Then
            ' Only this branch checks for Nothing, so if index 3 is absent no field gets focus.
            objTmpHiText = mDic._Vrni_IndexHItext(3, Me)
            If Not objTmpHiText Is Nothing Then
                objTmpHiText.Focus()
            Else


            End If

            Exit Sub
        End If
        If _sTabelaDic = "NAROCILOD" Then
            mDic._Vrni_IndexHItext(4, Me).Focus()
            Exit Sub
        End If
        If _sTabelaDic = "STROBGL" Then
            mDic._Vrni_IndexHItext(1, Me).Focus()
            Exit Sub
        End If

        ' Any table not listed above starts at the field with index 0.
        mDic._Vrni_IndexHItext(0, Me).Focus()

    End Sub

    Private Sub StatusStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles StatusStrip1.ItemClicked

    End Sub

    Private Sub _objPanelZgornji_Paint(sender As Object, e As PaintEventArgs) Handles _objPanelZgornji.Paint

    End Sub
End Class
