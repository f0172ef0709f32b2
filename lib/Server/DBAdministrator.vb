''' <summary>
''' Schema changes (DDL) through a DBAccessor, in the forms of the database's system. SQL Server
''' gets forms that its stand-in (MariaDB) takes too where both can: a unique index for a primary
''' index, DROP INDEX name ON table, ADD without COLUMN, TEXT for long text when Unicode is off.
''' Oracle gets constraints for primary indexes and MODIFY; Access (JET) gets [quoted] names.
''' Every member returns a code; above 4 is failure.
''' </summary>
Public Class DBAdministrator

    Private Const mcstrSource As String = "DBAdministrator"
    Private ReadOnly mzDBAccessor As DBAccessor

    Public Sub New(ByVal rzDBAccessor As DBAccessor)
        mzDBAccessor = rzDBAccessor
    End Sub

    Public ReadOnly Property DBAccessor As DBAccessor
        Get
            Return mzDBAccessor
        End Get
    End Property

    Private ReadOnly Property SystemType As DbInfo.DBSystemType
        Get
            Return mzDBAccessor.DbInfo.DBType
        End Get
    End Property

    ''' <summary>Creates the tables, indexes and views of the schema and writes the SYS row: the level, status stopped.</summary>
    Public Function InitialiseDatabase(ByVal rzSchema As DBSchema, ByVal rzSchemaLevel As SchemaLevel, ByVal rzErr As ErrorInfo) As Integer
        Dim lintRC As Integer
        For Each lzTable As DBTable In rzSchema.Tables
            lintRC = CreateTable(lzTable, rzErr)
            If lintRC > 4 Then Return lintRC
        Next
        For Each lzView As DBView In rzSchema.Views
            lintRC = CreateView(lzView, rzErr)
            If lintRC > 4 Then Return lintRC
        Next
        Dim lzParms As New DBRequestParmList
        lzParms.Add("SYSDBSchema", DbType.String, rzSchemaLevel.ToString)
        lzParms.Add("SYSStatus", DbType.Int32, CInt(CimeraStatus.DBStatus.kDBStatusStopped))
        Return mzDBAccessor.ExecuteRequest(New DBRequest_INSERT(mzDBAccessor.DbInfo, "SYS", lzParms), False, mcstrSource, rzErr)
    End Function

    ''' <summary>Creates the table and then its indexes.</summary>
    Public Function CreateTable(ByVal rzTable As DBTable, ByVal rzErr As ErrorInfo) As Integer
        Dim lintRC As Integer = Execute("CREATE TABLE " & TableRef(rzTable.Name) & " (" _
                                        & String.Join(", ", rzTable.Columns.Select(Function(c) ColumnDefinition(c))) & ")", rzErr)
        For Each lzIndex As DBIndex In rzTable.Indexes
            If lintRC > 4 Then Exit For
            lintRC = CreateIndex(rzTable.Name, lzIndex, rzErr)
        Next
        Return lintRC
    End Function

    Public Function DropTable(ByVal rstrTable As String, ByVal rzErr As ErrorInfo) As Integer
        Return Execute("DROP TABLE " & TableRef(rstrTable), rzErr)
    End Function

    Public Function CreateColumn(ByVal rstrTable As String, ByVal rzColumn As DBColumn, ByVal rzErr As ErrorInfo) As Integer
        Return Execute("ALTER TABLE " & TableRef(rstrTable) & If(SystemType = DbInfo.DBSystemType.Access, " ADD COLUMN ", " ADD ") & ColumnDefinition(rzColumn), rzErr)
    End Function

    Public Function DropColumn(ByVal rstrTable As String, ByVal rstrColumn As String, ByVal rzErr As ErrorInfo) As Integer
        Return Execute("ALTER TABLE " & TableRef(rstrTable) & " DROP COLUMN " & Q(rstrColumn), rzErr)
    End Function

    ''' <summary>
    ''' Gives the column rzColumn's type (rblnTypeChange) and nullability (rblnNullChange). SQL Server
    ''' and Access restate both in one ALTER COLUMN; Oracle's MODIFY names only what changes.
    ''' </summary>
    Public Function AlterColumn(ByVal rstrTable As String, ByVal rzColumn As DBColumn, ByVal rblnTypeChange As Boolean, ByVal rblnNullChange As Boolean, ByVal rzErr As ErrorInfo) As Integer
        If Not (rblnTypeChange OrElse rblnNullChange) Then Return 0
        If SystemType = DbInfo.DBSystemType.Oracle Then
            Return Execute("ALTER TABLE " & TableRef(rstrTable) & " MODIFY (" & rzColumn.Name & If(rblnTypeChange, " " & DataType(rzColumn), "") _
                           & If(rblnNullChange, If(rzColumn.Nullable, " NULL", " NOT NULL"), "") & ")", rzErr)
        End If
        Return Execute("ALTER TABLE " & TableRef(rstrTable) & " ALTER COLUMN " & ColumnDefinition(rzColumn), rzErr)
    End Function

    ''' <summary>A primary index is a unique index, except on Oracle (a primary key constraint) and Access (WITH PRIMARY).</summary>
    Public Function CreateIndex(ByVal rstrTable As String, ByVal rzIndex As DBIndex, ByVal rzErr As ErrorInfo) As Integer
        Dim lstrColumns As String = "(" & String.Join(",", rzIndex.Columns.Select(Function(c) Q(c.Name) & If(c.Ascending, "", " DESC"))) & ")"
        If rzIndex.IsPrimary AndAlso SystemType = DbInfo.DBSystemType.Oracle Then
            Return Execute("ALTER TABLE " & TableRef(rstrTable) & " ADD CONSTRAINT " & rzIndex.Name & " PRIMARY KEY " & lstrColumns, rzErr)
        End If
        Return Execute("CREATE " & If(rzIndex.IsPrimary OrElse rzIndex.IsUnique, "UNIQUE ", "") & "INDEX " & IndexRef(rzIndex.Name) _
                       & " ON " & TableRef(rstrTable) & " " & lstrColumns _
                       & If(rzIndex.IsPrimary AndAlso SystemType = DbInfo.DBSystemType.Access, " WITH PRIMARY", ""), rzErr)
    End Function

    Public Function DropIndex(ByVal rstrTable As String, ByVal rzIndex As DBIndex, ByVal rzErr As ErrorInfo) As Integer
        If SystemType = DbInfo.DBSystemType.Oracle Then
            If rzIndex.IsPrimary Then Return Execute("ALTER TABLE " & TableRef(rstrTable) & " DROP CONSTRAINT " & rzIndex.Name, rzErr)
            Return Execute("DROP INDEX " & IndexRef(rzIndex.Name), rzErr)
        End If
        Return Execute("DROP INDEX " & Q(rzIndex.Name) & " ON " & TableRef(rstrTable), rzErr)
    End Function

    Public Function CreateView(ByVal rzView As DBView, ByVal rzErr As ErrorInfo) As Integer
        Return Execute("CREATE VIEW " & TableRef(rzView.Name) & " AS SELECT " _
                       & String.Join(",", rzView.Columns.Select(Function(c) Q(c.Column) & If(c.Alias = c.Column, "", " AS " & Q(c.Alias)))) _
                       & " FROM " & rzView.From, rzErr)
    End Function

    ''' <summary>Drops every index of the schema's tables; stops at the first failure.</summary>
    Public Function DropAllIndexes(ByVal rzSchema As DBSchema, ByVal rzErr As ErrorInfo) As Integer
        Return ForAllIndexes(rzSchema, AddressOf DropIndex, rzErr)
    End Function

    ''' <summary>Creates every index of the schema's tables; stops at the first failure.</summary>
    Public Function CreateAllIndexes(ByVal rzSchema As DBSchema, ByVal rzErr As ErrorInfo) As Integer
        Return ForAllIndexes(rzSchema, AddressOf CreateIndex, rzErr)
    End Function

    Private Function ForAllIndexes(ByVal rzSchema As DBSchema, ByVal rzAction As Func(Of String, DBIndex, ErrorInfo, Integer), ByVal rzErr As ErrorInfo) As Integer
        For Each lzTable As DBTable In rzSchema.Tables
            For Each lzIndex As DBIndex In lzTable.Indexes
                Dim lintRC As Integer = rzAction(lzTable.Name, lzIndex, rzErr)
                If lintRC > 4 Then Return lintRC
            Next
        Next
        Return 0
    End Function

    Private Function Execute(ByVal rstrSQL As String, ByVal rzErr As ErrorInfo) As Integer
        Return mzDBAccessor.ExecuteCommand(rstrSQL, False, mcstrSource, rzErr)
    End Function

    ''' <summary>Access names go in brackets; the others stay bare (Oracle would keep a quoted name's case).</summary>
    Private Function Q(ByVal rstrName As String) As String
        Return If(SystemType = DbInfo.DBSystemType.Access, "[" & rstrName & "]", rstrName)
    End Function

    Private Function TableRef(ByVal rstrName As String) As String
        Return If(SystemType = DbInfo.DBSystemType.Access, Q(rstrName), mzDBAccessor.GetTableRef(rstrName))
    End Function

    ''' <summary>Oracle's index names belong to the owner; elsewhere to the table.</summary>
    Private Function IndexRef(ByVal rstrName As String) As String
        Return If(SystemType = DbInfo.DBSystemType.Oracle, mzDBAccessor.GetTableRef(rstrName), Q(rstrName))
    End Function

    ''' <summary>Access takes no NULL keyword; the others get it spelt out.</summary>
    Private Function ColumnDefinition(ByVal rzColumn As DBColumn) As String
        Return Q(rzColumn.Name) & " " & DataType(rzColumn) _
            & If(Not rzColumn.Nullable, " NOT NULL", If(SystemType = DbInfo.DBSystemType.Access, "", " NULL"))
    End Function

    Private Function DataType(ByVal rzColumn As DBColumn) As String
        Dim lblnUnicode As Boolean = mzDBAccessor.DbInfo.Unicode
        Dim lstrLength As String = "(" & rzColumn.Length & ")"
        Select Case SystemType
            Case DbInfo.DBSystemType.Oracle
                Select Case rzColumn.DataType
                    Case DBDataType.Varchar : Return If(lblnUnicode, "NVARCHAR2", "VARCHAR2") & lstrLength
                    Case DBDataType.StringFix : Return If(lblnUnicode, "NCHAR", "CHAR") & lstrLength
                    Case DBDataType.Character : Return If(lblnUnicode, "NCLOB", "CLOB")
                    Case DBDataType.Int32 : Return "NUMBER(10)"
                    Case DBDataType.Int64 : Return "NUMBER(19)"
                    Case DBDataType.BooleanValue : Return "NUMBER(1)"
                    Case Else : Return "DATE"
                End Select
            Case DbInfo.DBSystemType.Access
                Select Case rzColumn.DataType
                    Case DBDataType.Varchar : Return "TEXT" & lstrLength
                    Case DBDataType.StringFix : Return "CHAR" & lstrLength
                    Case DBDataType.Character : Return "MEMO"
                    Case DBDataType.Int32 : Return "INTEGER"
                    Case DBDataType.Int64 : Return "DECIMAL(19,0)"
                    Case DBDataType.BooleanValue : Return "SMALLINT"
                    Case Else : Return "DATETIME"
                End Select
        End Select
        Select Case rzColumn.DataType
            Case DBDataType.Varchar : Return If(lblnUnicode, "NVARCHAR", "VARCHAR") & lstrLength
            Case DBDataType.StringFix : Return If(lblnUnicode, "NCHAR", "CHAR") & lstrLength
            Case DBDataType.Character : Return If(lblnUnicode, "NTEXT", "TEXT")
            Case DBDataType.Int32 : Return "INT"
            Case DBDataType.Int64 : Return "BIGINT"
            Case DBDataType.BooleanValue : Return "SMALLINT"
            Case Else : Return "DATETIME"
        End Select
    End Function

End Class
