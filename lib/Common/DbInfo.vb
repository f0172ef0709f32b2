''' <summary>
''' How to reach one database: its system, the ADO.NET provider to use, the connection string,
''' the owner of its tables and the update and query logins.
''' </summary>
Public Class DbInfo

    ''' <summary>Values run from zero: Form_Database uses a value as a list position.</summary>
    Public Enum DBSystemType
        Access
        SQLServer
        Oracle
    End Enum

    ''' <summary>The order of the connection type list in Form_Database's designer.</summary>
    Public Enum DBConnectionType
        ODBC = 0
        OLEDB = 1
        SQLCONN = 2
        OracleClient = 3
    End Enum

    Public DBName As String
    Public DBType As DBSystemType
    Public ConnectionType As DBConnectionType
    Public Unicode As Boolean
    Public ConnectionString As String
    Public Owner As String
    Public DBUpdateUserid As String
    Public DBUpdatePassword As String
    Public DBUpdateUseridSource As String
    Public DBQueryUserid As String
    Public DBQueryPassword As String
    Public DBQueryUseridSource As String

    ''' <summary>The definition this database belongs to; set by CimeraDb's constructor.</summary>
    Public CimeraDb As CimeraDb

    Public Sub New(ByVal rstrDBName As String, ByVal reDBType As DBSystemType, ByVal reConnectionType As DBConnectionType,
                   ByVal rblnUnicode As Boolean, ByVal rstrConnectionString As String, ByVal rstrOwner As String,
                   ByVal rstrUpdateUserid As String, ByVal rstrUpdatePassword As String, ByVal rstrUpdateUseridSource As String,
                   ByVal rstrQueryUserid As String, ByVal rstrQueryPassword As String, ByVal rstrQueryUseridSource As String)
        DBName = rstrDBName
        DBType = reDBType
        ConnectionType = reConnectionType
        Unicode = rblnUnicode
        ConnectionString = rstrConnectionString
        Owner = rstrOwner
        DBUpdateUserid = rstrUpdateUserid
        DBUpdatePassword = rstrUpdatePassword
        DBUpdateUseridSource = rstrUpdateUseridSource
        DBQueryUserid = rstrQueryUserid
        DBQueryPassword = rstrQueryPassword
        DBQueryUseridSource = rstrQueryUseridSource
    End Sub

    ''' <summary>Equal when every setting is; the owning definition is not compared.</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As DbInfo = TryCast(obj, DbInfo)
        Return lzOther IsNot Nothing AndAlso DBName = lzOther.DBName AndAlso DBType = lzOther.DBType _
            AndAlso ConnectionType = lzOther.ConnectionType AndAlso Unicode = lzOther.Unicode _
            AndAlso ConnectionString = lzOther.ConnectionString AndAlso Owner = lzOther.Owner _
            AndAlso DBUpdateUserid = lzOther.DBUpdateUserid AndAlso DBUpdatePassword = lzOther.DBUpdatePassword _
            AndAlso DBQueryUserid = lzOther.DBQueryUserid AndAlso DBQueryPassword = lzOther.DBQueryPassword
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return (DBName & ConnectionString).GetHashCode
    End Function

End Class
