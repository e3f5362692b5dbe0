''' <summary>
''' Filter dialog for reports, built at run time from the layout table named by _sTabelaDic: the
''' caller loads the fields and check boxes into _objPanelZgornji and the buttons into
''' _objPanelSpodnji, then calls _Preusmeritve and ShowDialog. A button click leaves its caption in
''' Tag and hides the form, so the caller can still read the fields.
''' </summary>
Public Class PreglediPogoji
    Public _sTabelaDic As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub _Preusmeritve()
        'preusmeri eventhandler na poseben handler da vse lovi avtomatsko
        Dim objTmpButton As Button, objTmpHitext As HiText
        Try

            ' Fields are found by the control name "HiText" in all child containers.
            Dim ArrFound As Control() = Me.Controls.Find("HiText", True)
            If ArrFound.GetLength(0) > 0 Then
                For icnt As Integer = 0 To ArrFound.Length - 1
                    objTmpHitext = CType(ArrFound(icnt), HiText)
                    AddHandler objTmpHitext._GotFocus, AddressOf _MojHiText_GotFocus
                Next
            End If

            ArrFound = Me.Controls.Find("Button", True)
            If ArrFound.GetLength(0) > 0 Then
                For icnt As Integer = 0 To ArrFound.Length - 1
                    objTmpButton = CType(ArrFound(icnt), Button)
                    AddHandler objTmpButton.Click, AddressOf _MojButton_Click
                Next
            End If

        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        Finally
            objTmpButton = Nothing
            objTmpHitext = Nothing
        End Try
    End Sub

    Public Sub _MojHiText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The status bar shows the help text of the field that has focus.
            Dim objTmp As HiText = CType(sender, HiText)
            ToolStripStatusLabel1.Text = objTmp._Pomoc
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
        End Try
    End Sub

    Public Sub _MojButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The caption without the & mnemonic marker tells the caller which button closed the
        ' dialog; hiding rather than closing keeps the fields readable.
        Me.Tag = Replace(sender.TEXT.ToString, "&", "")

        Me.Hide()

    End Sub

    Private Sub PreglediPogoji_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' With KeyPreview on, Escape in any field is reported like the Prekini button.
            Me.Tag = "Prekini"
            Me.Hide()
        End If
    End Sub
End Class
