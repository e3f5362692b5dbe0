''' <summary>
''' The posting form: built from the dictionary table _sTabelaDic like the other dictionary forms
''' (P_Forma, P_HiText, P_Button) and shown modeless by KnjModul._NaloziKnjSplosna. Its caller does
''' not wait for it, so the form saves for itself: "Shrani" adds the fields as a row of the posting
''' table of the same name. Every button then closes it.
''' </summary>
Public Class KnjSplosna
    Public _sTabelaDic As String = ""

    Public Sub _Azuriraj()
        Using _objHD As New HDABase("D", 120)
            _objHD._sSQL = "select * from " & _sTabelaDic & " where tip='P_Forma'"
            _objHD._FillDataReader()
            If _objHD._objDataReader.Read Then
                ' As on the other dictionary forms, a size larger than the main window is cut to it less 50.
                Me.Width = IIf(_objHD._objDataReader("Width") > _MDIParent.Width, _MDIParent.Width - 50, _objHD._objDataReader("Width"))
                Me.Height = IIf(_objHD._objDataReader("Height") > _MDIParent.Height, _MDIParent.Height - 50, _objHD._objDataReader("Height"))
                Me.Text = _objHD._objDataReader("opis")
            End If
        End Using

        _Nalozi_HiText("P_HiText", _sTabelaDic, Me, False, Nothing, _objPanelZgornji, Nothing)
        _Nalozi_Command("P_Button", _sTabelaDic, Me, Nothing, _objPanelSpodnji)

        _Preusmeritve()
        StatusStrip1.Top = Me.Height - StatusStrip1.Height - 35
    End Sub

    Sub _Preusmeritve()
        For Each _objKontrola As HiText In Me.Controls.Find("HiText", True)
            AddHandler _objKontrola._GotFocus, AddressOf _MojHiText_GotFocus
        Next
        For Each _objGumb As Button In Me.Controls.Find("Button", True)
            AddHandler _objGumb.Click, AddressOf _MojButton_Click
        Next
    End Sub

    Public Sub _MojHiText_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim _objKontrola As HiText = DirectCast(sender, HiText)
        _objKontrola._StaraVred = _objKontrola._Vsebina
        ToolStripStatusLabel1.Text = _objKontrola._Pomoc
    End Sub

    ''' <summary>
    ''' Fields whose data field is no column of the posting table are left out of the row, and
    ''' columns without a field get their type's default (INSERTTabele._MojINSERT).
    ''' </summary>
    Public Sub _MojButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Tag = Replace(sender.Text.ToString, "&", "")
        Try
            If Me.Tag = "Shrani" Then _MojINSERT(_sTabelaDic, _NarediObjInsertKnjiga(Me.Controls.Find("HiText", True)))
            Me.Close()
        Catch ex As Exception
            _HisLog(ex.ToString, False)
            _MojMsg(ex.Message, "Napaka", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
        End Try
    End Sub

    Private Sub KnjSplosna_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
