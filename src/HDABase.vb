' Wraps ADO.NET access to several databases chosen by a one-letter code given to the constructor:
' "", "P", "D" and "I" use SQL Server connections, while "A", "B" and "E" use Jet OLE DB
' connections to an Access file, dBase files or an Excel file. Connections live in shared AppVars
' fields, so all instances with the same code share one connection, whereas the command, adapter
' and reader are per instance. _FillDataSet runs _OpenConnection, _InitializeCommand and
' _InitializeDataAdapter in that order before filling. Most failures are logged through
' HLovilecNapak._HisLog instead of being rethrown.
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb
#Region " ADO Modul "
Partial Public Class HDABase : Implements IDisposable
#Region " Klasne deklaracije "

    ''' <summary>
    ''' Statement text for the instance; _BrisiTabelo writes it just before calling
    ''' _ExecuteStoredProcedure.
    ''' </summary>
    Public _sSQL As String

    ''' <summary>
    ''' SqlClient objects for the codes "", "P", "D" and "I"; these three are the only ones Dispose
    ''' releases.
    ''' </summary>
    Public _cobjComm As SqlCommand
    Public _objDataAdap As SqlDataAdapter
    Public _objDataReader As SqlDataReader

    ''' <summary>
    ''' OLE DB counterparts for "A", "B" and "E"; _ExecuteSqlTransaction disposes and rebuilds the
    ''' command, but Dispose leaves all three alone.
    ''' </summary>
    Public _cobjCommOleDB As OleDbCommand
    Public _objDataAdapOleDB As OleDbDataAdapter
    Public _objDataReaderOleDB As OleDbDataReader

#End Region

#Region "Standardne procedure a"


    ''' <summary>
    ''' The comparison is case-sensitive, so "p" matches no branch below and no connection is
    ''' created.
    ''' </summary>
    Private _sTipBaze As String
    Private _disposed As Boolean = False
    ''' <summary>
    ''' Kept for the instance, defaulting to 120 when the caller passes nothing.
    ''' </summary>
    Private _nTimeOut As Integer

    Public Sub New(ByVal _sOznakaBaze As String, Optional ByVal _TimeOut As Integer = 120)
        _sTipBaze = _sOznakaBaze
        _nTimeOut = _TimeOut

        ' The SQL codes and "A" create their shared connection only once and then reuse it; "A"
        ' treats AppVars._gsBaza as a file path rather than a SQL connection string.
        If _sTipBaze = "" Or _sTipBaze = "P" Then
            If AppVars._objConnBazaSQL Is Nothing Then
                AppVars._objConnBazaSQL = New SqlConnection(AppVars._gsBaza)
            End If
        ElseIf _sTipBaze = "D" Then
            If AppVars._objConnDicSQL Is Nothing Then
                AppVars._objConnDicSQL = New SqlConnection(AppVars._gsDic)
            End If
        ElseIf _sTipBaze = "I" Then
            If AppVars._objConnIzpisiSQL Is Nothing Then
                AppVars._objConnIzpisiSQL = New SqlConnection(AppVars._gsIzpisi)
            End If
        ElseIf _sTipBaze = "A" Then
            If AppVars._objConnBaza Is Nothing Then
                AppVars._objConnBaza = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppVars._gsBaza & ";")
            End If
        ElseIf _sTipBaze = "B" Then
            ' "B" and "E" replace the shared OLE DB connection on every construction, so the
            ' latest such instance decides what AppVars._objConnBaza points at for all instances.
            AppVars._objConnBaza = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppVars._gsDBF & ";Extended Properties=dBase IV;User ID=;Password=;")
        ElseIf _sTipBaze = "E" Then
            AppVars._objConnBaza = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppVars._gsXLS & ";Extended Properties=Excel 8.0;")
        End If

    End Sub

    ''''' Interface IDisposable 
    Private Overloads Sub _Dispose(ByVal disposing As Boolean)
        ' The flag makes repeated Dispose calls do nothing, and it is set even when disposing is
        ' False.
        If Not _disposed Then
            If disposing Then
                ' The reader is closed before the adapter and command are disposed; the shared
                ' connections stay open.
                If Not _objDataReader Is Nothing Then
                    _objDataReader.Close()
                    _objDataReader = Nothing
                End If

                If Not _objDataAdap Is Nothing Then
                    _objDataAdap.Dispose()
                    _objDataAdap = Nothing
                End If

                If Not _cobjComm Is Nothing Then
                    _cobjComm.Dispose()
                    _cobjComm = Nothing
                End If

            End If
        End If
        _disposed = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in _Dispose(ByVal disposing As Boolean) above.
        _Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Administrativne funkcije"


    ''' <summary>
    ''' Errors are logged rather than thrown, so on failure the caller's DataSet may be unchanged or
    ''' only partly filled. The finally block clears the command and adapter, so each call builds
    ''' them fresh.
    ''' </summary>
    Public Sub _FillDataSet(ByRef oDataSet As DataSet, ByVal TableName As String)
        Try
            Me._OpenConnection()
            Me._InitializeCommand()
            Me._InitializeDataAdapter()

            ' Adds the rows to the table named TableName, creating that table in the DataSet if it
            ' is not there yet.
            Me._objDataAdap.Fill(oDataSet, TableName)

        Catch ExSQL As SqlException
            HLovilecNapak._HisLog(ExSQL.Message & "/" & ExSQL.ToString, False)
        Catch ex As Exception
            HLovilecNapak._HisLog(ex.ToString, False)
        Finally
            ' A connection that fails to open leaves the command and the adapter unmade.
            If Me._cobjComm IsNot Nothing Then Me._cobjComm.Dispose()
            Me._cobjComm = Nothing
            If Me._objDataAdap IsNot Nothing Then Me._objDataAdap.Dispose()
            Me._objDataAdap = Nothing

        End Try
    End Sub
#End Region

#Region "Database fukcije"

    ''' <summary>
    ''' Returns False for any exception raised while reading the column, such as an unknown name, no
    ''' current row or a missing reader. A DBNull value still returns True, because its ToString is
    ''' "".
    ''' </summary>
    Public Function _JePoljeDR(ByVal _sPolje As String) As Boolean
        Dim _bIzidDR As Boolean = True

        Try
            Dim s As String = Me._objDataReader(_sPolje).ToString()
        Catch ExSQL As SqlException
            _bIzidDR = False
        Catch ex As Exception
            _bIzidDR = False
        End Try

        Return _bIzidDR
    End Function

    Public Sub _BrisiTabelo(ByVal _sTabela As String, ByVal _sTip As String)

        Try
            ' Every failure is swallowed, so dropping a table that does not exist passes silently.
            Me._sSQL = "drop table " & _sTabela
            _ExecuteStoredProcedure()

        Catch ExSQL As SqlException

        Catch ex As Exception

        End Try
    End Sub

    Public Function _ExecuteSqlTransaction(ByRef _objArrSQL() As String,
           Optional ByVal _sSqlSkupaj As String = "") As Boolean
        ' This local shadows the _sSQL field and starts as Nothing, which VB compares equal to "".
        ' Because of that, no leading ";" is added; for example {"a", "", "b"} joins to "a;b".
        Dim _sSQL As String
        Dim _bIzidTrans As Boolean = False
        Dim I As Integer
        Dim myTrans As SqlTransaction
        Dim _nArrIndex As Long

        Me._OpenConnection()

        ' Initialize the commands before the Transaction begins.
        If _cobjComm IsNot Nothing Then
            _cobjComm.Dispose()
            _cobjComm = Nothing
        End If
        If _cobjCommOleDB IsNot Nothing Then
            _cobjCommOleDB.Dispose()
            _cobjCommOleDB = Nothing
        End If

        ' SQL codes get a SqlCommand with no text yet, while the OLE DB codes get an OleDbCommand
        ' holding the combined text.
        If _sTipBaze = "" Or _sTipBaze = "P" Then
            _cobjComm = New SqlClient.SqlCommand(_sSQL, AppVars._objConnBazaSQL)
        ElseIf _sTipBaze = "D" Then
            _cobjComm = New SqlClient.SqlCommand(_sSQL, AppVars._objConnDicSQL)
        ElseIf _sTipBaze = "I" Then
            _cobjComm = New SqlClient.SqlCommand(_sSQL, AppVars._objConnIzpisiSQL)
        ElseIf _sTipBaze = "A" Or _sTipBaze = "B" Or
               _sTipBaze = "E" Then
            _cobjCommOleDB = New OleDb.OleDbCommand(_sSqlSkupaj, AppVars._objConnBaza)
        End If

        ' For "B", the caller's array is overwritten, through ByRef, with _sSqlSkupaj split on
        ' ";". Each non-empty piece then runs separately, with no transaction. The function
        ' returns False here because _bIzidTrans is never set.
        If _sTipBaze = "B" Then
            _objArrSQL = Split(_sSqlSkupaj, ";")
            _cobjCommOleDB.CommandType = CommandType.Text

            For _nArrIndex = 0L To UBound(_objArrSQL)
                If _objArrSQL(CInt(_nArrIndex)) IsNot Nothing Then
                    If _objArrSQL(CInt(_nArrIndex)).ToString <> "" Then
                        _cobjCommOleDB.CommandText = _objArrSQL(CInt(_nArrIndex))
                        I = _cobjCommOleDB.ExecuteNonQuery()
                    End If
                End If
            Next
        Else
            ' Needs the connection already opened by _OpenConnection, since BeginTransaction fails
            ' on a closed connection.
            myTrans = _cobjComm.Connection.BeginTransaction(IsolationLevel.ReadCommitted)

            ' Assign transaction object for a pending local transaction
            _cobjComm.Transaction = myTrans
            ' The result is set to True before execution and reset to False only in the catch
            ' block.
            _bIzidTrans = True

            Try
                ' A non-empty _sSqlSkupaj takes precedence, and the array is then ignored.
                If _sSqlSkupaj <> "" Then
                    _sSQL = _sSqlSkupaj
                Else
                    For _nArrIndex = 0L To UBound(_objArrSQL)
                        If _objArrSQL(CInt(_nArrIndex)) IsNot Nothing Then
                            If _objArrSQL(CInt(_nArrIndex)).ToString <> "" Then
                                If _sSQL <> "" Then
                                    _sSQL &= ";"
                                End If

                                _sSQL &= _objArrSQL(CInt(_nArrIndex))
                            End If
                        End If
                    Next
                End If

                _cobjComm.CommandText = _sSQL
                ' The whole batch runs as one command inside the transaction, so a failure in any
                ' statement rolls back all of them.
                _cobjComm.ExecuteNonQuery()
                myTrans.Commit()

            Catch ex As Exception
                Try
                    _bIzidTrans = False
                    ' Only a SqlException from the rollback is caught and written to the console;
                    ' other exceptions from Rollback propagate to the caller.
                    myTrans.Rollback()
                    HLovilecNapak._HisLog("Napaka pri izvajanju paketa!" & vbLf & vbCr &
                                                   ex.Message & "/" & ex.ToString, False)

                Catch ExSql As SqlException
                    If myTrans.Connection IsNot Nothing Then
                        Console.WriteLine("An exception of type " & ExSql.GetType.ToString &
                                " was encountered while attempting to roll back the transaction.")
                    End If
                End Try

            Finally
                myTrans = Nothing
            End Try

        End If

        Return _bIzidTrans
    End Function

    ''' <summary>
    ''' Adds to the current _cobjComm, so it must be called after the command exists and before it
    ''' runs. A size of -1 adds the parameter without a size, and only a SqlException is caught.
    ''' </summary>
    Public Sub _AddParameter(ByVal _sName As String, ByVal _sTipPolja As String,
                               ByVal _nSize As Integer, ByVal _objValue As Object)
        Try ' Dodajanje parametrov v sqloe

            If _nSize = -1 Then
                _cobjComm.Parameters.Add(_sName, Me.VrniSQLDBTip(_sTipPolja)).Value = _objValue
            Else
                _cobjComm.Parameters.Add(_sName, Me.VrniSQLDBTip(_sTipPolja), _nSize).Value = _objValue
            End If

        Catch ExSQL As SqlException
            HLovilecNapak._HisLog(ExSQL.Message & "/" & ExSQL.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Names other than VARCHAR and DOUBLE (in any case) return OleDbType.Empty, the enum's zero
    ''' value.
    ''' </summary>
    Private Function VrniOleDBTip(ByVal _sImeTipa As String) As OleDbType
        Dim _sDBTip As OleDbType
        Dim _sDB As String = _sImeTipa.ToUpper

        If _sDB = "VARCHAR" Then
            _sDBTip = OleDbType.VarChar
        ElseIf _sDB = "DOUBLE" Then
            _sDBTip = OleDbType.Double
        End If

        Return _sDBTip
    End Function

    ''' <summary>
    ''' Matching is case-insensitive, and an unmatched name returns the zero value SqlDbType.BigInt;
    ''' for example "int" becomes BigInt. DOUBLE maps to Float, the 8-byte SQL type.
    ''' </summary>
    Private Function VrniSQLDBTip(ByVal _sImeTipa As String) As SqlDbType
        Dim _sDBTip As SqlDbType
        Dim _sDB As String = _sImeTipa.ToUpper

        If _sDB = "VARCHAR" Then
            _sDBTip = SqlDbType.VarChar
        ElseIf _sDB = "NVARCHAR" Then
            _sDBTip = SqlDbType.NVarChar
        ElseIf _sDB = "BIGINT" Then
            _sDBTip = SqlDbType.BigInt
        ElseIf _sDB = "VARBINARY" Then
            _sDBTip = SqlDbType.VarBinary
        ElseIf _sDB = "SMALLDATE" Then
            _sDBTip = SqlDbType.SmallDateTime
        ElseIf _sDB = "LOGICAL" Then
            _sDBTip = SqlDbType.Bit
        ElseIf _sDB = "DOUBLE" Then
            _sDBTip = SqlDbType.Float
        End If

        Return _sDBTip
    End Function
#End Region
End Class
#End Region
