''' <summary>
''' Imports the rows of a CSV file into the lines of document frmDok (number _sStevilkaDok). The file's
''' first row names the line columns (e.g. DATUM;STROSEK;OPIS;KOLICINA;CENA;SIF_VALUTE;VREDNOST), the
''' separator is ";". Columns the lines don't have are not imported. The form opens with Show (the
''' default instance).
''' </summary>
Public Class cvsForm1
    Public frmDok As Dokumenti
    Public _sStevilkaDok As String = ""

    Private _objUvozDT As New DataTable

    Private Sub cvsForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Uvoz CSV v dokument " & _sStevilkaDok
        _objUvoziBtn.Enabled = False
    End Sub

    Private Sub _objIsciBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objIsciBtn.Click
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            _objDatotekaTB.Text = OpenFileDialog1.FileName
            _NaloziDatoteko()
        End If
    End Sub

    Private Sub _objDatotekaTB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _objDatotekaTB.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            _NaloziDatoteko()
        End If
    End Sub

    ''' <summary>
    ''' Reads the file into _objUvozDT and shows it in the grid. Without a byte order mark the file is
    ''' read as cp1250.
    ''' </summary>
    Private Sub _NaloziDatoteko()
        Try
            _objUvozDT = New DataTable
            Using _objBralnik As New IO.StreamReader(_objDatotekaTB.Text, System.Text.Encoding.GetEncoding(1250), True)
                Dim _sVrstica As String = _objBralnik.ReadLine()
                If _sVrstica Is Nothing Then Exit Sub
                For Each _sStolpec As String In Split(_sVrstica, ";")
                    _objUvozDT.Columns.Add(Trim(_sStolpec).ToUpper, GetType(String))
                Next
                _sVrstica = _objBralnik.ReadLine()
                Do While _sVrstica IsNot Nothing
                    If Trim(_sVrstica) <> "" Then
                        Dim _aVrednosti() As String = Split(_sVrstica, ";")
                        If _aVrednosti.Length > _objUvozDT.Columns.Count Then ReDim Preserve _aVrednosti(_objUvozDT.Columns.Count - 1)
                        _objUvozDT.Rows.Add(_aVrednosti)
                    End If
                    _sVrstica = _objBralnik.ReadLine()
                Loop
            End Using
            _objVrsticeDGV.DataSource = _objUvozDT
            _objUvoziBtn.Enabled = _objUvozDT.Rows.Count > 0
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
            _MojMsg("Datoteke " & _objDatotekaTB.Text & " ni mogoče prebrati!", "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, _objDatotekaTB.Text, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds the file's rows after the document's lines. ZAP_ST goes on from the highest, STEVILKA is the
    ''' document's number; an empty value is 0 in number columns and empty in date columns.
    ''' </summary>
    Private Sub _objUvoziBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objUvoziBtn.Click
        Dim _objPostavkeDT As DataTable = frmDok._objPostavkeDT
        Try
            ' Vrstico, ki jo je mreža začela, bi uvoz shranil prazno: zavrže se, dodajanje v mreži je medtem izklopljeno.
            frmDok._objPostavkeDGV.AllowUserToAddRows = False
            frmDok._objPostavkeBindingSource.CancelEdit()
            For Each _objUvozDR As DataRow In _objUvozDT.Rows
                Dim _objPostavkaDR As DataRow = _objPostavkeDT.NewRow
                For Each _objStolpec As DataColumn In _objPostavkeDT.Columns
                    If _objStolpec.DataType Is GetType(String) Then _objPostavkaDR(_objStolpec) = ""
                    If _objStolpec.DataType IsNot GetType(String) And _objStolpec.DataType IsNot GetType(Date) Then _objPostavkaDR(_objStolpec) = 0
                Next
                For Each _objStolpec As DataColumn In _objUvozDT.Columns
                    If _objPostavkeDT.Columns.Contains(_objStolpec.ColumnName) Then
                        Dim _sVrednost As String = Trim(_objUvozDR(_objStolpec).ToString)
                        If _sVrednost <> "" Then _objPostavkaDR(_objStolpec.ColumnName) = _sVrednost
                    End If
                Next
                _objPostavkaDR("STEVILKA") = _sStevilkaDok
                _objPostavkaDR("ZAP_ST") = JeNul(_objPostavkeDT.Compute("MAX(ZAP_ST)", ""), 0) + 1
                _objPostavkeDT.Rows.Add(_objPostavkaDR)
            Next
            _objPostavkeDT.AcceptChanges()
            Me.Close()
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.Message & "/" & ex.ToString, False)
            _MojMsg("Uvoz ni uspel: " & ex.Message, "Opozorilo!", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, "", "")
        Finally
            frmDok._objPostavkeDGV.AllowUserToAddRows = True
        End Try
    End Sub

    Private Sub _objPrekiniBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _objPrekiniBtn.Click
        Me.Close()
    End Sub

End Class
