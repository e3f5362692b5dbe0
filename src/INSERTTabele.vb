Imports System
''' <summary>
''' Builds SQL INSERT statements whose value list follows the target table's own column order,
''' filling any column the caller leaves out with a default based on its type. Callers put
''' _MojInsObj entries in an ArrayList, and each entry is quoted or normalised when it is
''' constructed. _MojINSERT reads the table's empty schema, merges the entries into it, and then
''' either runs the statement or appends it to a caller array. _MojINSERTVrniNiz only returns the
''' text, and keeps the last table's columns in static state so later calls for that table skip the
''' schema query.
''' </summary>
Module INSERTTabele



    ''' <summary>
    ''' Chooses how _MojInsObj turns a raw value into SQL text; Datum and Brez both leave it
    ''' unchanged.
    ''' </summary>
    Public Enum TipOvejci
        Stevilo = 0
        Niz = 1
        Datum = 2
        Brez = 3
    End Enum

    Public Class _MojInsObj
        Public _sSifra As String
        Public _sVrednost As String

        Public Sub New(ByVal _Sifra As String, ByVal _Vrednost As String, Optional ByVal _bOvejci As TipOvejci = TipOvejci.Brez)
            _sSifra = _Sifra
            If _bOvejci = TipOvejci.Niz Then
                _sVrednost = "'" & _SqlNiz(_Vrednost) & "'"
            ElseIf _bOvejci = TipOvejci.Stevilo Then
                ' Swaps decimal commas for points, so "3,5" becomes 3.5 in the SQL text.
                _sVrednost = Replace(_Vrednost, ",", ".")
            ElseIf _bOvejci = TipOvejci.Datum Then
                _sVrednost = _Vrednost
            Else
                _sVrednost = _Vrednost
            End If
        End Sub

    End Class

    Public Class _MojInsStruc
        Public _sSifra As String
        Public _xType As Type

        Public Sub New(ByVal _Sifra As String, ByVal _Type As Type)
            _sSifra = _Sifra
            _xType = _Type
        End Sub

    End Class

    ''' <summary>
    ''' Every element of _aPolje must be a _MojInsObj. Passing an array that is not Nothing switches
    ''' the method from running the insert to collecting its text.
    ''' </summary>
    Public Sub _MojINSERT(ByVal _sImeTabele As String, ByVal _aPolje As ArrayList, Optional ByVal _sTipBaze As String = "P", Optional ByRef _objArrInsertSQL() As String = Nothing)

        Dim _sNizVrednosti As String = ""
        Dim _dtTable As New DataTable, _iStolpec As Integer, _iIndex As Integer, _lRezultat As Long
        Dim _sStolpec As String, _xType As Type
        ' Removes duplicate codes in place so that the last entry for each code wins. For [A=1,
        ' B=2, A=3], the pass at index 2 deletes index 0, lowers _iStolpec to 1, and leaves [B=2,
        ' A=3].
        For _iStolpec = _aPolje.Count - 1 To 0 Step -1
            If Not _iStolpec > _aPolje.Count - 1 Then
                Dim _sDel As String = CType(_aPolje(_iStolpec), _MojInsObj)._sSifra
                For i As Integer = 0 To _aPolje.Count - 1
                    If i > _aPolje.Count - 1 Then Exit For
                    Dim _sSifra As String = CType(_aPolje(i), _MojInsObj)._sSifra
                    If _sSifra = _sDel And i < _iStolpec Then
                        _aPolje.RemoveAt(i)
                        _iStolpec -= 1
                        i -= 1
                        If i > _aPolje.Count - 1 Then Exit For
                    End If
                Next
            End If
            If _iStolpec > _aPolje.Count - 1 Then Exit For
        Next
        Using _objBaza As New HDABase(_sTipBaze, 120)
            With _objBaza
                ' Both branches run the same query, which returns no rows, only to get column
                ' names and types; the SQL provider goes through a stored procedure.
                If _gsProvider = "SQL" Then
                    ._sSQL = "_spDTVrniRecords" : ._InitializeCommand()
                    ._AddParameter("sSQL", "VARCHAR", 4000, "select * from " + _sImeTabele + " where 1=2")
                    ._FillDataTableParm(_dtTable)

                Else
                    ._sSQL = "select * from " + _sImeTabele + " where 1=2"
                    ._FillDataTable(_dtTable)
                End If

                ' No column list is written, so exactly one value or default is produced per
                ' column, in table order. Each column name is upper-cased before it is passed to
                ' _ASCAN.
                For _iStolpec = 0 To _dtTable.Columns.Count - 1
                    _sStolpec = _dtTable.Columns(_iStolpec).ColumnName
                    _xType = _dtTable.Columns(_iStolpec).DataType
                    If _sNizVrednosti <> "" Then _sNizVrednosti &= ", "
                    _iIndex = _ASCAN(_aPolje, _sStolpec.ToUpper, 0)
                    If _iIndex <> -1 Then
                        ' Boolean text becomes 0 or -1 only for the SQL provider; other providers
                        ' receive True or False as written.
                        If _aPolje(_iIndex)._sVrednost = "True" Or _aPolje(_iIndex)._sVrednost = "False" Then
                            If _aPolje(_iIndex)._sVrednost = "False" Then
                                If _gsProvider = "SQL" Then _sNizVrednosti &= "0" Else _sNizVrednosti &= _aPolje(_iIndex)._sVrednost
                            Else
                                If _gsProvider = "SQL" Then _sNizVrednosti &= "-1" Else _sNizVrednosti &= _aPolje(_iIndex)._sVrednost
                            End If
                        Else
                            _sNizVrednosti &= _aPolje(_iIndex)._sVrednost
                        End If
                    Else
                        _sNizVrednosti &= _INSERTVrniDefaultVrednost(_xType.Name)
                    End If
                Next
                ' Grows the caller's array by one and stores the statement there; a zero-length
                ' array ends up with one element.
                If Not _objArrInsertSQL Is Nothing Then
                    ReDim Preserve _objArrInsertSQL(UBound(_objArrInsertSQL) + 1)
                    _objArrInsertSQL(UBound(_objArrInsertSQL)) = "insert into " & _sImeTabele & " values(" & _sNizVrednosti & ")"
                Else
                    ._sSQL = "insert into  " & _sImeTabele & " values(" & _sNizVrednosti & ")"
                    _lRezultat = ._ExecuteStoredProcedure()
                End If
            End With
        End Using
        With _dtTable
            .Clear()
            .Dispose()
        End With
        _dtTable = Nothing
    End Sub
    ''' <summary>
    ''' Unlike _MojINSERT, this function neither removes duplicate codes nor rewrites Boolean text,
    ''' and it never executes the statement.
    ''' </summary>
    Public Function _MojINSERTVrniNiz(ByVal _sImeTabele As String, ByVal _aPolje As ArrayList, Optional ByVal _sTipBaze As String = "P", Optional ByVal _bZaporedjeVBazi As Boolean = False) As String

        Dim _sNizVrednosti As String = ""
        Dim _iIndex As Integer, _xType As Type, _sImeStolpcaPom As String
        ' Static locals keep the last table's columns between calls and are shared by every
        ' caller. The cache is keyed only on the table name, not on _sTipBaze.
        Static _aImeStolpca As New ArrayList, _sPreviousImeTabele As String = ""
        If _aImeStolpca.Count > 0 And _sPreviousImeTabele = _sImeTabele Then
            Dim _iIndexDN As Integer = -1
            For i As Integer = 0 To _aImeStolpca.Count - 1
                _sImeStolpcaPom = _aImeStolpca(i)._sSifra
                _xType = _aImeStolpca(i)._xType
                If _sNizVrednosti <> "" Then _sNizVrednosti &= ", "
                ' With _bZaporedjeVBazi, the search resumes after the last matched entry, which
                ' relies on _aPolje being in table column order; a miss leaves that starting point
                ' unchanged.
                If _bZaporedjeVBazi Then _iIndex = _ASCAN(_aPolje, _sImeStolpcaPom.ToUpper, _iIndexDN + 1) _
                Else _iIndex = _ASCAN(_aPolje, _sImeStolpcaPom.ToUpper, 0)
                If _iIndex <> -1 Then
                    _sNizVrednosti &= _aPolje(_iIndex)._sVrednost
                    _iIndexDN = _iIndex
                Else
                    _sNizVrednosti &= _INSERTVrniDefaultVrednost(_xType.Name)
                End If
            Next
            Return ("insert into " & _sImeTabele & " values(" & _sNizVrednosti & ")")
        Else
            ' A new table name or an empty cache reloads the schema and rebuilds the cache. This
            ' path searches from position 0 whatever _bZaporedjeVBazi is.
            _sPreviousImeTabele = _sImeTabele
            _aImeStolpca.Clear()
            Using _objBaza As Object = New HDABase(_sTipBaze, 120)
                With _objBaza
                    ._sSQL = "select * from " & _sImeTabele & " where 1=2"
                    ._FillDataReader()
                    For i As Integer = 0 To ._objDataReader.FieldCount - 1
                        _aImeStolpca.Add(New _MojInsStruc(._objDataReader.GetName(i), ._objDataReader.GetFieldType(i)))
                        _sImeStolpcaPom = ._objDataReader.GetName(i)
                        _xType = ._objDataReader.GetFieldType(i)
                        If _sNizVrednosti <> "" Then _sNizVrednosti &= ", "
                        _iIndex = _ASCAN(_aPolje, _sImeStolpcaPom.ToUpper, 0)
                        If _iIndex <> -1 Then _sNizVrednosti &= _aPolje(_iIndex)._sVrednost Else _sNizVrednosti &= _INSERTVrniDefaultVrednost(_xType.Name)
                    Next
                End With
                Return ("insert into " & _sImeTabele & " values(" & _sNizVrednosti & ")")
            End Using
        End If

    End Function

    ''' <summary>
    ''' The SQL value written for a column the caller did not give, by its .NET type name.
    ''' </summary>
    Public Function _INSERTVrniDefaultVrednost(ByVal _sImeTipa As String) As String
        Select Case _sImeTipa
            Case "String"
                Return "''"
            Case "Boolean", "Byte", "Int16", "Int32", "Int64", "Single", "Double", "Decimal"
                Return "0"
            ' Any other type, such as DateTime, gets NULL.
            Case Else
                Return "NULL"
        End Select
    End Function

End Module
