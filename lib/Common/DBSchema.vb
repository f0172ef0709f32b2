''' <summary>
''' The tables, indexes and views of one schema level, read from the plain file
''' "folder\level.txt". Lines, blank ones and those starting with # aside:
'''   TABLE name
'''   COLUMN name type Y|N [length]          (type: a DBDataType name; Y = nullable)
'''   INDEX name flags col,col...            (flags: three of P/U/C or -: primary, unique, clustered)
'''   VIEW name from | col [alias],col...
''' COLUMN and INDEX lines belong to the TABLE line above them.
''' </summary>
Public Class DBSchema

    Public Level As SchemaLevel
    Public ReadOnly Tables As New List(Of DBTable)
    Public ReadOnly Views As New List(Of DBView)

    ''' <summary>Returns 8 with the file's path for a missing, unreadable or malformed file.</summary>
    Public Shared Function LoadSchema(ByVal rstrFolder As String, ByVal rzLevel As SchemaLevel, ByRef rzSchema As DBSchema, ByVal rzErr As ErrorInfo) As Integer
        Dim lstrPath As String = rstrFolder & "\" & rzLevel.ToString & ".txt"
        Dim lstrLines() As String
        Try
            lstrLines = IO.File.ReadAllLines(lstrPath)
        Catch ex As Exception
            Return rzErr.AddError(New CimeraError("DBS001E", "Unable to read schema file '" & lstrPath & "'", ex.Message, 8, 0))
        End Try

        Dim lzSchema As New DBSchema With {.Level = rzLevel}
        Dim lzTable As DBTable = Nothing
        For lintLine As Integer = 0 To lstrLines.Length - 1
            Dim lstrLine As String = lstrLines(lintLine).Trim
            If lstrLine = "" OrElse lstrLine.StartsWith("#") Then Continue For
            Try
                Dim lstrWords() As String = lstrLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                Select Case lstrWords(0)
                    Case "TABLE"
                        lzTable = New DBTable(lstrWords(1))
                        lzSchema.Tables.Add(lzTable)
                    Case "COLUMN"
                        lzTable.Columns.Add(New DBColumn(lstrWords(1), CType([Enum].Parse(GetType(DBDataType), lstrWords(2)), DBDataType),
                                                         lstrWords(3) = "Y", If(lstrWords.Length > 4, CInt(lstrWords(4)), 0)))
                    Case "INDEX"
                        lzTable.AddIndexForColumns(lstrWords(1), New Strings(lstrWords(3)), lstrWords(2)(0) = "P"c, lstrWords(2)(1) = "U"c, lstrWords(2)(2) = "C"c)
                    Case "VIEW"
                        Dim lstrParts() As String = lstrLine.Substring(lstrLine.IndexOf(lstrWords(1), 4) + lstrWords(1).Length).Split("|"c)
                        Dim lzColumns As New DBViewColumnList
                        For Each lstrColumn As String In lstrParts(1).Split(","c)
                            Dim lstrNames() As String = lstrColumn.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                            lzColumns.Add(New DBViewColumn(lstrNames(0), lstrNames(lstrNames.Length - 1)))
                        Next
                        lzSchema.Views.Add(New DBView(lstrWords(1), lzColumns, lstrParts(0).Trim))
                    Case Else
                        Throw New FormatException("unknown line type '" & lstrWords(0) & "'")
                End Select
            Catch ex As Exception
                Return rzErr.AddError(New CimeraError("DBS002E", "Schema file '" & lstrPath & "' line " & (lintLine + 1) & " is not valid", ex.Message, 8, 0))
            End Try
        Next
        rzSchema = lzSchema
        Return 0
    End Function

End Class

Public Class DBTable

    Public Name As String
    Public ReadOnly Columns As New List(Of DBColumn)
    Public ReadOnly Indexes As New DBIndexList

    Public Sub New(ByVal rstrName As String)
        Name = rstrName
    End Sub

    ''' <summary>An ascending index named after its one column.</summary>
    Public Sub AddIndexForColumn(ByVal rstrColumn As String, ByVal rblnPrimary As Boolean, ByVal rblnUnique As Boolean, ByVal rblnClustered As Boolean)
        AddIndexForColumns(rstrColumn, New Strings(rstrColumn), rblnPrimary, rblnUnique, rblnClustered)
    End Sub

    Public Sub AddIndexForColumns(ByVal rstrName As String, ByVal rzColumns As Strings, ByVal rblnPrimary As Boolean, ByVal rblnUnique As Boolean, ByVal rblnClustered As Boolean)
        Dim lzIndex As DBIndex = Indexes.Add(New DBIndex(rstrName, rblnPrimary, rblnUnique, rblnClustered))
        For Each lstrColumn As String In rzColumns
            lzIndex.Columns.Add(New DBIndexColumn(lstrColumn, True))
        Next
    End Sub

End Class

''' <summary>Column types; names of one kind share a value.</summary>
Public Enum DBDataType
    ''' <summary>Text of variable length up to the column's length (50 when none is given).</summary>
    Varchar
    ID = Varchar
    NAME = Varchar
    [String] = Varchar
    [Char] = Varchar
    DB_String = Varchar
    ''' <summary>Text of fixed length.</summary>
    StringFix
    ''' <summary>Long text.</summary>
    Character
    FullMemo = Character
    LONGDATA = Character
    Int32
    Int64
    ''' <summary>A true/false value held as the integer 1 or 0.</summary>
    BooleanValue
    DB_Boolean = BooleanValue
    DateTime
End Enum

Public Class DBColumn

    Public Name As String
    Public DataType As DBDataType
    Public Nullable As Boolean
    Public Length As Integer

    Public Sub New(ByVal rstrName As String, ByVal reDataType As DBDataType, ByVal rblnNullable As Boolean, Optional ByVal rintLength As Integer = 0)
        Name = rstrName
        DataType = reDataType
        Nullable = rblnNullable
        Length = If(rintLength > 0, rintLength, 50)
    End Sub

End Class

Public Class DBIndexList
    Inherits List(Of DBIndex)

    ''' <summary>Adds the index and returns it.</summary>
    Public Shadows Function Add(ByVal rzIndex As DBIndex) As DBIndex
        MyBase.Add(rzIndex)
        Return rzIndex
    End Function

End Class

''' <summary>An index; a primary one is unique as well.</summary>
Public Class DBIndex

    Public Name As String
    Public IsPrimary As Boolean
    Public IsUnique As Boolean
    Public IsClustered As Boolean
    Public ReadOnly Columns As New List(Of DBIndexColumn)

    Public Sub New(ByVal rstrName As String, ByVal rblnPrimary As Boolean, ByVal rblnUnique As Boolean, ByVal rblnClustered As Boolean)
        Name = rstrName
        IsPrimary = rblnPrimary
        IsUnique = rblnUnique
        IsClustered = rblnClustered
    End Sub

End Class

Public Class DBIndexColumn

    Public Name As String
    Public Ascending As Boolean

    Public Sub New(ByVal rstrName As String, ByVal rblnAscending As Boolean)
        Name = rstrName
        Ascending = rblnAscending
    End Sub

End Class

''' <summary>CREATE VIEW name AS SELECT columns FROM from.</summary>
Public Class DBView

    Public Name As String
    Public Columns As DBViewColumnList
    Public From As String

    Public Sub New(ByVal rstrName As String, ByVal rzColumns As DBViewColumnList, ByVal rstrFrom As String)
        Name = rstrName
        Columns = rzColumns
        From = rstrFrom
    End Sub

End Class

Public Class DBViewColumnList
    Inherits List(Of DBViewColumn)
End Class

''' <summary>A column of a view, under its own name unless an alias is given.</summary>
Public Class DBViewColumn

    Public Column As String
    Public [Alias] As String

    Public Sub New(ByVal rstrColumn As String, Optional ByVal rstrAlias As String = Nothing)
        Column = rstrColumn
        [Alias] = If(rstrAlias, rstrColumn)
    End Sub

End Class

''' <summary>The items of a comma-separated list.</summary>
Public Class Strings
    Inherits List(Of String)

    Public Sub New(ByVal rstrList As String)
        MyBase.New(rstrList.Split(","c).Select(Function(s) s.Trim))
    End Sub

End Class
