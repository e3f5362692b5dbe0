Partial Module mDic

    ''' <summary>
    ''' Edits one row of table _sTabela in the maintenance dialog: ProdajaVzdrzevanje for the sales
    ''' tables (those its Shown places the focus for), Vzdrzevanje for the others. As for the F7
    ''' editor (DokumentiModul._Editor_vrstic), the fields and buttons are built here, from the rows
    ''' F4_Polje and F4_Button of the dictionary table of the same name; F4_Forma gives size and
    ''' caption. The row whose _sPoljeKljuca is _objKljuc fills the fields; with no such row (or no
    ''' key) the fields keep their dictionary defaults, the key field takes the key as if typed (the
    ''' form's Validating fills what follows from it), and a new row is added. On "Shrani" the fields
    ''' that are columns of the table are written, and True is returned.
    ''' </summary>
    Public Function _VzdrzevanjeVrstice(ByVal _sTabela As String, ByVal _sPoljeKljuca As String, Optional ByVal _objKljuc As Object = Nothing) As Boolean
        Dim _objForma As Form
        Dim _objVrsticaDT As New DataTable
        Dim _bShranjeno As Boolean = False

        Select Case UCase(_sTabela)
            Case "PREJODV", "INTRASTAT", "INTRRACPR", "GRUPPROC", "CENIKKUP", "PROGINF", "PROGGLOBNAST", "HRACUN", "GPARAMHB"
                _objForma = New ProdajaVzdrzevanje
            Case Else
                If _Left(UCase(_sTabela), 3) = "GN_" Or _Left(UCase(_sTabela), 6) = "INTRA_" Then _objForma = New ProdajaVzdrzevanje Else _objForma = New Vzdrzevanje
        End Select

        Try
            CObj(_objForma)._sTabelaDic = _sTabela
            Using _objHD As New HDABase("D", 120)
                _objHD._sSQL = "select * from " & _sTabela & " where tip='F4_Forma'"
                _objHD._FillDataReader()
                If _objHD._objDataReader.Read Then
                    _objForma.Width = IIf(_objHD._objDataReader("Width") > _MDIParent.Width, _MDIParent.Width - 50, _objHD._objDataReader("Width"))
                    _objForma.Height = IIf(_objHD._objDataReader("Height") > _MDIParent.Height, _MDIParent.Height - 50, _objHD._objDataReader("Height"))
                    _objForma.Text = _objHD._objDataReader("opis")
                End If
            End Using
            ' Both forms open where they are placed (StartPosition Manual): in the middle of the main window.
            _objForma.Top = (_MDIParent.Height - _objForma.Height) / 2
            _objForma.Left = (_MDIParent.Width - _objForma.Width) / 2

            _Nalozi_HiText("F4_Polje", _sTabela, _objForma, False, Nothing, _objForma.Controls("_objPanelZgornji"), Nothing)
            _Nalozi_Command("F4_Button", _sTabela, _objForma, Nothing, _objForma.Controls("_objPanelSpodnji"))

            ' The columns of the table, and its row when the key is found.
            Using _objHD As New HDABase("P", 120)
                _objHD._sSQL = "select * from " & _sTabela & " where " & _sPoljeKljuca & "=@kljuc"
                _objHD._OpenConnection()
                _objHD._InitializeCommand()
                _objHD._AddParameter("@kljuc", "NVARCHAR", -1, JeNul(_objKljuc, DBNull.Value))
                _objHD._InitializeDataAdapter()
                _objHD._objDataAdap.Fill(_objVrsticaDT)
            End Using

            Dim _aPolja As New List(Of HiText)
            For Each _objPolje As HiText In _objForma.Controls.Find("HiText", True)
                If _objVrsticaDT.Columns.Contains(_objPolje._sDataField) Then _aPolja.Add(_objPolje)
            Next
            If _objVrsticaDT.Rows.Count > 0 Then
                For Each _objPolje As HiText In _aPolja
                    _VAR(_objPolje._sDataField, _objForma, JeNul(_objVrsticaDT.Rows(0)(_objPolje._sDataField), ""))
                Next
            ElseIf JeNul(_objKljuc, "").ToString <> "" Then
                _VAR(_sPoljeKljuca, _objForma, _objKljuc)
                CObj(_objForma)._MojHiText_Validating(_VrniHitext(_sPoljeKljuca, _objForma), New System.ComponentModel.CancelEventArgs)
            End If

            CObj(_objForma)._Azuriraj()
            _objForma.ShowDialog()

            If _objForma.Tag = "Shrani" And _aPolja.Count > 0 Then
                Dim _sStolpci As String = "", _sVrednosti As String = "", _sNastavi As String = ""
                For _nPolje As Integer = 0 To _aPolja.Count - 1
                    If _nPolje > 0 Then
                        _sStolpci &= ", "
                        _sVrednosti &= ", "
                        _sNastavi &= ", "
                    End If
                    _sStolpci &= "[" & _aPolja(_nPolje)._sDataField & "]"
                    _sVrednosti &= "@p" & _nPolje
                    _sNastavi &= "[" & _aPolja(_nPolje)._sDataField & "]=@p" & _nPolje
                Next
                Using _objHD As New HDABase("P", 120)
                    If _objVrsticaDT.Rows.Count > 0 Then
                        _objHD._sSQL = "update " & _sTabela & " set " & _sNastavi & " where " & _sPoljeKljuca & "=@kljuc"
                    Else
                        _objHD._sSQL = "insert into " & _sTabela & " (" & _sStolpci & ") values (" & _sVrednosti & ")"
                    End If
                    _objHD._OpenConnection()
                    _objHD._InitializeCommand()
                    For _nPolje As Integer = 0 To _aPolja.Count - 1
                        _DodajParameterPolja(_objHD, "@p" & _nPolje, _objVrsticaDT.Columns(_aPolja(_nPolje)._sDataField).DataType, _aPolja(_nPolje)._Vsebina)
                    Next
                    If _objVrsticaDT.Rows.Count > 0 Then _objHD._AddParameter("@kljuc", "NVARCHAR", -1, _objKljuc)
                    _objHD._cobjComm.ExecuteNonQuery()
                End Using
                _bShranjeno = True
            End If
        Catch ex As Exception
            _HisLog(ex.ToString, False)
            _MojMsg(ex.Message, "Napaka", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, "", "")
        Finally
            _objForma.Close()
            _objForma.Dispose()
        End Try
        Return _bShranjeno
    End Function

    ''' <summary>
    ''' Adds the text of a field as a parameter of the column's type: a date or number read from the
    ''' text (an empty date is NULL, an empty number 0), a check box's "True"/"False" as a bit.
    ''' </summary>
    Private Sub _DodajParameterPolja(ByVal _objHD As HDABase, ByVal _sIme As String, ByVal _objTip As Type, ByVal _sVsebina As String)
        Select Case _objTip.Name
            Case "DateTime"
                If Trim(_sVsebina) = "" Then
                    _objHD._AddParameter(_sIme, "SMALLDATE", -1, DBNull.Value)
                Else
                    _objHD._AddParameter(_sIme, "SMALLDATE", -1, CDate(_sVsebina))
                End If
            Case "Boolean"
                _objHD._AddParameter(_sIme, "LOGICAL", -1, CBool(_sVsebina))
            Case "Byte", "Int16", "Int32", "Int64"
                If Trim(_sVsebina) = "" Then _sVsebina = "0"
                _objHD._AddParameter(_sIme, "BIGINT", -1, CLng(CDbl(_sVsebina)))
            Case "Single", "Double", "Decimal"
                If Trim(_sVsebina) = "" Then _sVsebina = "0"
                _objHD._AddParameter(_sIme, "DOUBLE", -1, CDbl(_sVsebina))
            Case Else
                _objHD._AddParameter(_sIme, "NVARCHAR", -1, _sVsebina)
        End Select
    End Sub

End Module
