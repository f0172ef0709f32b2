''' <summary>The SQL Server stand-in (MariaDB, database CimeraDbo) as the tests reach it.</summary>
Friend Module StandIn

    Public Function NewDbInfo() As DbInfo
        ' ODBC settings for the local CimeraDbo database, typed as SQL Server. It has one login
        ' for updates and another for queries.
        Return New DbInfo("CimeraDbo", DbInfo.DBSystemType.SQLServer, DbInfo.DBConnectionType.ODBC, False,
                          "Driver={MariaDB Unicode};Server=127.0.0.1;Database=CimeraDbo;", "CimeraDbo",
                          "cimera_update", "UpdatePass1", "", "cimera_query", "QueryPass1", "")
    End Function

    Public Function NewAccessor(Optional ByVal reMode As DBAccessor.ConnectionMode = DBAccessor.ConnectionMode.User) As DBAccessor
        Return New DBAccessor(NewDbInfo, reMode)
    End Function

    ''' <summary>The rows of a query, each as its values joined by "|".</summary>
    Public Function Rows(ByVal rstrSQL As String, Optional ByVal rzAccessor As DBAccessor = Nothing) As List(Of String)
        ' A caller's accessor is reused and left open. An accessor created here is disconnected at
        ' the end of the method.
        Dim lzAccessor As DBAccessor = If(rzAccessor, NewAccessor)
        Dim lzReader As IDataReader = Nothing
        Dim lzErr As New ErrorInfo
        ' The query passes if the result is at most 4. Above that, the test fails with every error
        ' message joined by "; ".
        Assert.True(lzAccessor.ExecuteQuery(rstrSQL, lzReader, False, "test", lzErr) <= 4, String.Join("; ", lzErr.Errors.Select(Function(e) e.MessageText)))
        Dim lzRows As New List(Of String)
        While lzReader.Read
            ' Convert.ToString turns DBNull into "", so a row (1, NULL, 'x') becomes "1||x".
            lzRows.Add(String.Join("|", Enumerable.Range(0, lzReader.FieldCount).Select(Function(i) Convert.ToString(lzReader.GetValue(i)))))
        End While
        ' The reader is closed before any disconnect, so the connection is not dropped while it is
        ' still reading.
        lzReader.Close()
        If rzAccessor Is Nothing Then lzAccessor.Disconnect(New ErrorInfo)
        Return lzRows
    End Function

    Public Sub Execute(ByVal rzAccessor As DBAccessor, ByVal rstrSQL As String)
        Dim lzErr As New ErrorInfo
        ' Any non-zero result fails the test and reports the collected error messages.
        Assert.True(rzAccessor.ExecuteCommand(rstrSQL, False, "test", lzErr) = 0, String.Join("; ", lzErr.Errors.Select(Function(e) e.MessageText)))
    End Sub

    ''' <summary>Drops every view and table of CimeraDbo.</summary>
    Public Sub CleanDatabase()
        Dim lzAccessor As DBAccessor = NewAccessor()
        ' The descending sort puts VIEW rows before BASE TABLE rows. Views are dropped first,
        ' before the tables they may read from.
        For Each lstrRow As String In Rows("SELECT TABLE_TYPE,TABLE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA='CimeraDbo' ORDER BY TABLE_TYPE DESC", lzAccessor)
            Dim lstrParts() As String = lstrRow.Split("|"c)
            ' The first field picks DROP VIEW or DROP TABLE, and the second field is the object's
            ' name.
            Execute(lzAccessor, If(lstrParts(0) = "VIEW", "DROP VIEW ", "DROP TABLE ") & lstrParts(1))
        Next
        lzAccessor.Disconnect(New ErrorInfo)
    End Sub

    ''' <summary>src/Schema, found above the test's folder.</summary>
    Public Function SchemaFolder() As String
        Dim lzDir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the test's base directory one parent at a time until it finds a folder
        ' containing src/Schema.
        While Not Directory.Exists(Path.Combine(lzDir.FullName, "src", "Schema"))
            lzDir = lzDir.Parent
        End While
        Return Path.Combine(lzDir.FullName, "src", "Schema")
    End Function

End Module
