''' <summary>The schema level and status of a database, as its SYS row holds them.</summary>
Public Class CimeraStatus

    ''' <summary>The values stored in SYS.SYSStatus.</summary>
    Public Enum DBStatus
        kDBStatusStopped = 0
        kDBStatusStarted = 1
        kDBStatusPaused = 2
        kDBStatusCorrupted = 3
        kDBStatusSchemaUpgradeInProgress = 4
    End Enum

    Public DBSchemaLevel As SchemaLevel
    Public Status As DBStatus

    Public Sub New(ByVal rzDBSchemaLevel As SchemaLevel, ByVal reStatus As DBStatus)
        DBSchemaLevel = rzDBSchemaLevel
        Status = reStatus
    End Sub

End Class
