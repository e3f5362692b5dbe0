Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb

''' <summary>
''' The running half of HDABase: opening the shared connection of the type, building the command
''' from _sSQL, and filling readers and tables. "P", "D" and "I" run on SQL Server; "A", "B" and
''' "E" on Jet through OleDb.
''' </summary>
Partial Public Class HDABase

    Private ReadOnly Property _bJeOleDB() As Boolean
        Get
            Return _sTipBaze = "A" Or _sTipBaze = "B" Or _sTipBaze = "E"
        End Get
    End Property

    ''' <summary>
    ''' The shared SQL connection of this type ("" is "P").
    ''' </summary>
    Private Function _PovezavaSQL() As SqlConnection
        If _sTipBaze = "D" Then Return AppVars._objConnDicSQL
        If _sTipBaze = "I" Then Return AppVars._objConnIzpisiSQL
        Return AppVars._objConnBazaSQL
    End Function

    Public Sub _OpenConnection()
        If _bJeOleDB Then
            If AppVars._objConnBaza.State <> ConnectionState.Open Then AppVars._objConnBaza.Open()
        Else
            If _PovezavaSQL.State <> ConnectionState.Open Then _PovezavaSQL.Open()
        End If
    End Sub

    Public Sub _InitializeCommand()
        If _bJeOleDB Then
            _cobjCommOleDB = New OleDbCommand(_sSQL, AppVars._objConnBaza)
            _cobjCommOleDB.CommandTimeout = _nTimeOut
        Else
            _cobjComm = New SqlCommand(_sSQL, _PovezavaSQL)
            _cobjComm.CommandTimeout = _nTimeOut
        End If
    End Sub

    Public Sub _InitializeDataAdapter()
        If _bJeOleDB Then
            _objDataAdapOleDB = New OleDbDataAdapter(_cobjCommOleDB)
        Else
            _objDataAdap = New SqlDataAdapter(_cobjComm)
        End If
    End Sub

    ''' <summary>
    ''' Runs _sSQL into _objDataReader (or _objDataReaderOleDB). The reader gets a connection of
    ''' its own, closed with it, so that the shared connection stays free for the commands a
    ''' caller runs while it reads.
    ''' </summary>
    Public Sub _FillDataReader()
        If _bJeOleDB Then
            _OpenConnection()
            _InitializeCommand()
            _objDataReaderOleDB = _cobjCommOleDB.ExecuteReader()
        Else
            If _objDataReader IsNot Nothing Then _objDataReader.Close()
            Dim _objPovezava As New SqlConnection(_PovezavaSQL.ConnectionString)
            _objPovezava.Open()
            _cobjComm = New SqlCommand(_sSQL, _objPovezava)
            _cobjComm.CommandTimeout = _nTimeOut
            _objDataReader = _cobjComm.ExecuteReader(CommandBehavior.CloseConnection)
        End If
    End Sub

    ''' <summary>
    ''' Runs the command the caller has already initialised into the reader.
    ''' </summary>
    Public Sub _FillDataReaderAdd()
        If _bJeOleDB Then
            _objDataReaderOleDB = _cobjCommOleDB.ExecuteReader()
        Else
            _objDataReader = _cobjComm.ExecuteReader()
        End If
    End Sub

    Public Sub _FillDataTable(ByRef _objDT As DataTable)
        _OpenConnection()
        _InitializeCommand()
        _InitializeDataAdapter()
        If _bJeOleDB Then _objDataAdapOleDB.Fill(_objDT) Else _objDataAdap.Fill(_objDT)
    End Sub

    ''' <summary>
    ''' Fills the table from the stored procedure named in _sSQL, with the parameters the caller
    ''' added after _InitializeCommand.
    ''' </summary>
    Public Sub _FillDataTableParm(ByRef _objDT As DataTable)
        _OpenConnection()
        _cobjComm.CommandType = CommandType.StoredProcedure
        _InitializeDataAdapter()
        _objDataAdap.Fill(_objDT)
    End Sub

    ''' <summary>
    ''' Runs _sSQL (any statement, despite the name) and returns the number of rows it changed.
    ''' </summary>
    Public Function _ExecuteStoredProcedure() As Long
        _OpenConnection()
        _InitializeCommand()
        If _bJeOleDB Then Return _cobjCommOleDB.ExecuteNonQuery()
        Return _cobjComm.ExecuteNonQuery()
    End Function

    ''' <summary>
    ''' The first column of the first row of _sSQL, or Nothing.
    ''' </summary>
    Public Function _Izvedi_Sql() As Object
        _OpenConnection()
        _InitializeCommand()
        If _bJeOleDB Then Return _cobjCommOleDB.ExecuteScalar()
        Return _cobjComm.ExecuteScalar()
    End Function

    ''' <summary>
    ''' True when the table exists in the database of type _sTip.
    ''' </summary>
    Public Function _JeTabela(ByVal _sTabela As String, ByVal _sTip As String) As Boolean
        Try
            Using _objBaza As New HDABase(_sTip, _nTimeOut)
                _objBaza._sSQL = "select * from " & _sTabela & " where 1=2"
                _objBaza._Izvedi_Sql()
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function
End Class
