Imports System.Data.Common

''' <summary>
''' One connection to a database through the ADO.NET provider of its connection type, under the
''' update (User) or the query login. Commands connect on first use and run inside the open
''' transaction, if any. Failures come back as codes above 4 with the driver's message in the
''' ErrorInfo, never as exceptions.
''' </summary>
Public Class DBAccessor

    Public Enum ConnectionMode
        User
        Query
    End Enum

    Private ReadOnly mzDbInfo As DbInfo
    Private ReadOnly meMode As ConnectionMode
    Private mzConnection As DbConnection
    Private mzTransaction As DbTransaction

    Public CommandTimeoutSecs As Integer = 30

    Public Sub New(ByVal rzDbInfo As DbInfo, ByVal reMode As ConnectionMode)
        mzDbInfo = rzDbInfo
        meMode = reMode
    End Sub

    Public ReadOnly Property DbInfo As DbInfo
        Get
            Return mzDbInfo
        End Get
    End Property

    Public ReadOnly Property InTransaction As Boolean
        Get
            Return mzTransaction IsNot Nothing
        End Get
    End Property

    ''' <summary>Opens the connection; 0 when it is open already.</summary>
    Public Function Connect(ByVal rzErr As ErrorInfo) As Integer
        If mzConnection IsNot Nothing Then Return 0
        Dim lstrUser As String = If(meMode = ConnectionMode.User, mzDbInfo.DBUpdateUserid, mzDbInfo.DBQueryUserid)
        Try
            Dim lzConnection As DbConnection = GetFactory(mzDbInfo.ConnectionType).CreateConnection
            lzConnection.ConnectionString = BuildConnectionString()
            lzConnection.Open()
            mzConnection = lzConnection
            Return 0
        Catch ex As Exception
            Return rzErr.AddError(New CimeraError("DBA001E", "Unable to connect to database '" & mzDbInfo.DBName & "': " & ex.Message _
                , "Login: " & lstrUser & " (" & meMode.ToString & ")", 8, 0))
        End Try
    End Function

    ''' <summary>Closes the connection; an open transaction is rolled back.</summary>
    Public Function Disconnect(ByVal rzErr As ErrorInfo) As Integer
        If mzConnection Is Nothing Then Return 0
        Try
            If mzTransaction IsNot Nothing Then mzTransaction.Dispose()
            mzConnection.Close()
            Return 0
        Catch ex As Exception
            Return rzErr.AddError(New CimeraError("DBA002E", "Error disconnecting from database '" & mzDbInfo.DBName & "': " & ex.Message, "", 8, 0))
        Finally
            mzTransaction = Nothing
            mzConnection = Nothing
        End Try
    End Function

    Public Function GetTableRef(ByVal rstrTable As String) As String
        Return GetTableRef(mzDbInfo, rstrTable)
    End Function

    ''' <summary>"Owner.TABLE" for systems with owners (SQL Server, Oracle) when one is set.</summary>
    Public Shared Function GetTableRef(ByVal rzDbInfo As DbInfo, ByVal rstrTable As String) As String
        If rzDbInfo.DBType <> DbInfo.DBSystemType.Access AndAlso Not String.IsNullOrWhiteSpace(rzDbInfo.Owner) Then
            Return rzDbInfo.Owner.Trim & "." & rstrTable
        End If
        Return rstrTable
    End Function

    ''' <summary>The parameter marker of the connection type for a parameter name.</summary>
    Public Shared Function GetParmMarker(ByVal rzDbInfo As DbInfo, ByVal rstrName As String) As String
        Select Case rzDbInfo.ConnectionType
            Case DbInfo.DBConnectionType.SQLCONN
                Return "@" & rstrName
            Case DbInfo.DBConnectionType.OracleClient
                Return ":" & rstrName
        End Select
        Return "?"
    End Function

    Public Function StartTransaction(ByVal rzErr As ErrorInfo) As Integer
        Return Run(Sub() mzTransaction = mzConnection.BeginTransaction, "StartTransaction", "", "DBA003E", rzErr)
    End Function

    Public Function CommitTransaction(ByVal rzErr As ErrorInfo) As Integer
        Return Run(Sub()
                       mzTransaction.Commit()
                       mzTransaction = Nothing
                   End Sub, "CommitTransaction", "", "DBA004E", rzErr)
    End Function

    ''' <summary>Runs a statement that returns no rows. rblnTrace writes it to the trace.</summary>
    Public Function ExecuteCommand(ByVal rstrSQL As String, ByVal rblnTrace As Boolean, ByVal rstrSource As String, ByVal rzErr As ErrorInfo) As Integer
        Return ExecuteRequest(New DBRequest(rstrSQL), rblnTrace, rstrSource, rzErr)
    End Function

    ''' <summary>Runs a query; the caller reads and closes rzReader.</summary>
    Public Function ExecuteQuery(ByVal rstrSQL As String, ByRef rzReader As IDataReader, ByVal rblnTrace As Boolean, ByVal rstrSource As String, ByVal rzErr As ErrorInfo) As Integer
        Dim lzReader As IDataReader = Nothing
        Dim lintRC As Integer = Run(Sub() lzReader = CreateCommand(New DBRequest(rstrSQL), rblnTrace, rstrSource).ExecuteReader, rstrSource, rstrSQL, "DBA005E", rzErr)
        rzReader = lzReader
        Return lintRC
    End Function

    Public Function ExecuteRequest(ByVal rzRequest As DBRequest, ByVal rblnTrace As Boolean, ByVal rstrSource As String, ByVal rzErr As ErrorInfo) As Integer
        Return Run(Sub() CreateCommand(rzRequest, rblnTrace, rstrSource).ExecuteNonQuery(), rstrSource, rzRequest.SQL, "DBA006E", rzErr)
    End Function

    ''' <summary>Writes the values of rzParms (as parameters) to the rows of rstrTable that match rstrWhere.</summary>
    Public Function ExecuteUPDATE(ByVal rstrTable As String, ByVal rzParms As DBRequestParmList, ByVal rstrWhere As String, ByVal rblnTrace As Boolean, ByVal rstrSource As String, ByVal rzErr As ErrorInfo) As Integer
        Return ExecuteRequest(New DBRequest_UPDATE(mzDbInfo, rstrTable, rzParms, rstrWhere), rblnTrace, rstrSource, rzErr)
    End Function

    ''' <summary>
    ''' An adapter for rstrSelect whose Update writes changed rows back (through the provider's
    ''' command builder; the table needs a primary or unique key).
    ''' </summary>
    Public Function GetDataAdapter(ByRef rzAdapter As IDataAdapter, ByVal rstrSelect As String, ByVal rzErr As ErrorInfo) As Integer
        Dim lzAdapter As DbDataAdapter = Nothing
        Dim lintRC As Integer = Run(Sub()
                                        Dim lzFactory As DbProviderFactory = GetFactory(mzDbInfo.ConnectionType)
                                        lzAdapter = lzFactory.CreateDataAdapter
                                        lzAdapter.SelectCommand = CreateCommand(New DBRequest(rstrSelect), False, "")
                                        Dim lzBuilder As DbCommandBuilder = lzFactory.CreateCommandBuilder
                                        lzBuilder.DataAdapter = lzAdapter
                                    End Sub, "GetDataAdapter", rstrSelect, "DBA007E", rzErr)
        rzAdapter = lzAdapter
        Return lintRC
    End Function

    ''' <summary>Connects if need be and runs rzAction, turning an exception into an error.</summary>
    Private Function Run(ByVal rzAction As Action, ByVal rstrSource As String, ByVal rstrSQL As String, ByVal rstrMessageID As String, ByVal rzErr As ErrorInfo) As Integer
        Dim lintRC As Integer = Connect(rzErr)
        If lintRC > 4 Then Return lintRC
        Try
            rzAction()
            Return 0
        Catch ex As Exception
            Return rzErr.AddError(New CimeraError(rstrMessageID, "Database '" & mzDbInfo.DBName & "': " & ex.Message _
                , "Source: " & rstrSource & vbNewLine & "SQL: " & rstrSQL, 8, 0))
        End Try
    End Function

    Private Function CreateCommand(ByVal rzRequest As DBRequest, ByVal rblnTrace As Boolean, ByVal rstrSource As String) As DbCommand
        If rblnTrace Then Diagnostics.Trace.WriteLine(rstrSource & ": " & rzRequest.SQL)
        Dim lzCommand As DbCommand = mzConnection.CreateCommand
        lzCommand.CommandText = rzRequest.SQL
        lzCommand.CommandTimeout = CommandTimeoutSecs
        lzCommand.Transaction = mzTransaction
        For Each lzParm As DBRequestParm In rzRequest.Parms
            Dim lzParameter As DbParameter = lzCommand.CreateParameter
            lzParameter.ParameterName = If(mzDbInfo.ConnectionType = DbInfo.DBConnectionType.SQLCONN, "@", "") & lzParm.Name
            lzParameter.DbType = lzParm.DbType
            lzParameter.Value = If(lzParm.Value, DBNull.Value)
            lzCommand.Parameters.Add(lzParameter)
        Next
        Return lzCommand
    End Function

    ''' <summary>The login of the mode, appended in the driver's own keywords; none for Access.</summary>
    Private Function BuildConnectionString() As String
        Dim lstrCS As String = If(mzDbInfo.ConnectionString, "").Trim
        If mzDbInfo.DBType = DbInfo.DBSystemType.Access Then Return lstrCS
        Dim lstrUser As String = If(meMode = ConnectionMode.User, mzDbInfo.DBUpdateUserid, mzDbInfo.DBQueryUserid)
        Dim lstrPassword As String = If(meMode = ConnectionMode.User, mzDbInfo.DBUpdatePassword, mzDbInfo.DBQueryPassword)
        If lstrCS <> "" AndAlso Not lstrCS.EndsWith(";") Then lstrCS &= ";"
        Select Case mzDbInfo.ConnectionType
            Case DbInfo.DBConnectionType.ODBC
                Return lstrCS & "UID=" & lstrUser & ";PWD=" & lstrPassword & ";"
            Case DbInfo.DBConnectionType.OracleClient
                Return lstrCS & "User Id=" & lstrUser & ";Password=" & lstrPassword & ";"
        End Select
        Return lstrCS & "User ID=" & lstrUser & ";Password=" & lstrPassword & ";"
    End Function

    ''' <summary>Kept apart so a provider missing at run time fails only where it is used.</summary>
    Private Shared Function GetFactory(ByVal reType As DbInfo.DBConnectionType) As DbProviderFactory
        Select Case reType
            Case DbInfo.DBConnectionType.OLEDB
                Return OleDb.OleDbFactory.Instance
            Case DbInfo.DBConnectionType.SQLCONN
                Return SqlClient.SqlClientFactory.Instance
            Case DbInfo.DBConnectionType.OracleClient
                Return GetOracleFactory()
        End Select
        Return Odbc.OdbcFactory.Instance
    End Function

#Disable Warning BC40000 ' System.Data.OracleClient is deprecated, but it is the provider the Oracle connection type names
    Private Shared Function GetOracleFactory() As DbProviderFactory
        Return System.Data.OracleClient.OracleClientFactory.Instance
    End Function
#Enable Warning BC40000

End Class
