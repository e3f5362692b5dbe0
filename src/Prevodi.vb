''' <summary>
''' Looks up translations in the slovar table for the dictionary type in _gsTipPrevoda. _Prevedi
''' maps slobeseda to prebeseda, and _Prevedi_VSlo maps prebeseda back to slobeseda. Each opens a
''' short-lived HDABase("P", 120) and returns the input unchanged when nothing usable is found.
''' _Prevedi also inserts a row with an empty prebeseda for words it cannot find.
''' </summary>
Module Prevodi

    Public Function _Prevedi(ByVal _sKaj As String) As String
        Dim sPrevedenaBeseda As String = ""
        Dim bPrevedNiUspel As Boolean = False

        Try


            ' The input is the default result, ampersands included. An empty _gsTipPrevoda, a
            ' missing row, an empty prebeseda or a caught exception all return _sKaj as given.
            sPrevedenaBeseda = _sKaj

            If _gsTipPrevoda <> "" Then
                ' Ampersands are removed only from the lookup key, so "&Save" is searched as
                ' "Save". Quotes are doubled so the value stays inside the SQL literal.
                Dim sKajTemp As String = Replace(_sKaj, "&", "")

                Dim m_dtTemp As New DataTable

                Using zTempDataSlov As New HDABase("P", 120)
                    zTempDataSlov._sSQL = "SELECT * FROM slovar WHERE slobeseda='" & Replace(sKajTemp, "'", "''") & "' and tip='" & Replace(_gsTipPrevoda, "'", "''") & "'"
                    zTempDataSlov._FillDataTable(m_dtTemp)
                End Using
                If m_dtTemp.Rows.Count > 0 Then
                    If m_dtTemp.Rows(0).Item("prebeseda").ToString <> "" Then
                        sPrevedenaBeseda = m_dtTemp.Rows(0).Item("prebeseda").ToString
                    End If
                Else
                    bPrevedNiUspel = True
                End If
                m_dtTemp = Nothing
                ' A placeholder row is inserted only when no row exists at all. Later calls then
                ' find that row and insert nothing again. Inputs over 100 characters are never
                ' inserted.
                If bPrevedNiUspel And Len(_sKaj) <= 100 Then
                    Using m_Data As New HDABase("P", 120)
                        m_Data._sSQL = "insert into slovar (slobeseda,tip, prebeseda) values('" & Replace(sKajTemp, "'", "''") & "','" & Replace(_gsTipPrevoda, "'", "''") & "','')"
                        m_Data._ExecuteStoredProcedure()
                    End Using
                End If
            End If

        Catch ex As Exception
            _HisLog(ex.ToString, True)
        Finally
        End Try

        'vrni_neprevedene
        Return sPrevedenaBeseda


    End Function
    Public Function _Prevedi_VSlo(ByVal _sKaj As String) As String
        Dim sPrevedenaBeseda As String = ""
        Dim bPrevedNiUspel As Boolean = False
        sPrevedenaBeseda = _sKaj
        Try


            If _gsTipPrevoda <> "" Then
                Dim sKajTemp As String = Replace(_sKaj, "&", "")

                Using zTempDataSlov As New HDABase("P", 120)
                    zTempDataSlov._sSQL = "SELECT * FROM slovar WHERE prebeseda='" & Replace(sKajTemp, "'", "''") & "' and tip='" & Replace(_gsTipPrevoda, "'", "''") & "'"
                    zTempDataSlov._FillDataReader()
                    ' Only the first matching row is read, and it is read inside the Using block
                    ' before the HDABase is disposed.
                    If zTempDataSlov._objDataReader.HasRows Then
                        zTempDataSlov._objDataReader.Read()

                        If zTempDataSlov._objDataReader.Item("SLObeseda").ToString <> "" Then
                            sPrevedenaBeseda = zTempDataSlov._objDataReader.Item("SLObeseda").ToString
                        End If
                    Else
                        bPrevedNiUspel = True
                    End If
                End Using
            End If

        Catch ex As Exception
            _HisLog(ex.ToString, True)
        Finally
        End Try

        'vrni_neprevedene
        Return sPrevedenaBeseda

    End Function

End Module
