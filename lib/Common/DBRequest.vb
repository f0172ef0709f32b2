''' <summary>A statement and the values of its parameters, in the order of their markers.</summary>
Public Class DBRequest

    Public SQL As String
    Public ReadOnly Parms As DBRequestParmList

    Public Sub New(ByVal rstrSQL As String, Optional ByVal rzParms As DBRequestParmList = Nothing)
        SQL = rstrSQL
        Parms = If(rzParms, New DBRequestParmList)
    End Sub

End Class

''' <summary>UPDATE table SET col=marker,... WHERE where; the values go in as parameters.</summary>
Public Class DBRequest_UPDATE
    Inherits DBRequest

    Public Sub New(ByVal rzDbInfo As DbInfo, ByVal rstrTable As String, ByVal rzParms As DBRequestParmList, ByVal rstrWhere As String)
        MyBase.New("UPDATE " & DBAccessor.GetTableRef(rzDbInfo, rstrTable) & " SET " _
                   & String.Join(",", rzParms.Select(Function(p) p.Name & "=" & DBAccessor.GetParmMarker(rzDbInfo, p.Name))) _
                   & If(String.IsNullOrEmpty(rstrWhere), "", " WHERE " & rstrWhere), rzParms)
    End Sub

End Class

''' <summary>INSERT INTO table (col,...) VALUES (marker,...); the values go in as parameters.</summary>
Public Class DBRequest_INSERT
    Inherits DBRequest

    Public Sub New(ByVal rzDbInfo As DbInfo, ByVal rstrTable As String, ByVal rzParms As DBRequestParmList)
        MyBase.New("INSERT INTO " & DBAccessor.GetTableRef(rzDbInfo, rstrTable) & " (" & String.Join(",", rzParms.Select(Function(p) p.Name)) _
                   & ") VALUES (" & String.Join(",", rzParms.Select(Function(p) DBAccessor.GetParmMarker(rzDbInfo, p.Name))) & ")", rzParms)
    End Sub

End Class

Public Class DBRequestParmList
    Inherits List(Of DBRequestParm)

    Public Overloads Sub Add(ByVal rstrName As String, ByVal reDbType As DbType, ByVal rzValue As Object)
        Add(New DBRequestParm(rstrName, reDbType, rzValue))
    End Sub

End Class

''' <summary>One column value; Nothing is written as NULL.</summary>
Public Class DBRequestParm

    Public Name As String
    Public DbType As DbType
    Public Value As Object

    Public Sub New(ByVal rstrName As String, ByVal reDbType As DbType, ByVal rzValue As Object)
        Name = rstrName
        DbType = reDbType
        Value = rzValue
    End Sub

End Class
