' Defines schema upgrade steps, each a class with one shared Upgrade function that moves a
' database from one schema level to the next through the DBAdministrator it is given. Each step
' runs its index, column or table changes in a fixed order and returns the first error code above
' 4 at once, skipping later changes and leaving the ByRef schema level unassigned. Only when every
' change has passed does a step assign the new SchemaLevel and return 0. Exceptions are turned
' into an error entry on the shared ErrorInfo, whose AddError result becomes the return value.
Imports Infragistics.Win.UltraWinProgressBar
Imports Infragistics.Win.UltraWinEditors
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server
''' 8.0.0 to 8.0.1
Public Class upgrade8_0_0to8_0_1
    ''' <summary>
    ''' Adds composite CI indexes, single-column ACV and ACT indexes, and rebuilds the ACR, ACT and
    ''' ACV primary indexes under new names; on success rzSchemaLevel becomes 8.0.1.
    ''' </summary>
    Public Shared Function Upgrade(ByVal rzDBAdmin As DBAdministrator, ByVal rzInitialSchemaLevel As SchemaLevel, ByVal rzTargetSchemaLevel As SchemaLevel, ByRef rblnIndexesDeleted As Boolean, ByRef rzSchemaLevel As SchemaLevel, ByVal rzErr As ErrorInfo) As Integer
        Dim intErrorCode As Integer
        Try

            'set command timeout to 10 minutes
            rzDBAdmin.DBAccessor.CommandTimeoutSecs = 10 * 60

            ' One DBIndex variable is reused for every definition, so each New replaces the
            ' previous one and its column list starts empty.
            Dim rzIndex As DBIndex

            rzIndex = New DBIndex("CIIdentity", False, False, False)
            rzIndex.Columns.Add(New DBIndexColumn("CIName", True))
            rzIndex.Columns.Add(New DBIndexColumn("CIVariant", True))
            rzIndex.Columns.Add(New DBIndexColumn("CISerial", True))

            ' Codes from 1 to 4 are accepted and the step moves on; only values above 4 abort the
            ' upgrade.
            intErrorCode = rzDBAdmin.CreateIndex("CI", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            ' CISpec differs from CIIdentity by a leading CIType column and its second flag set to
            ' True.
            rzIndex = New DBIndex("CISpec", False, True, False)
            rzIndex.Columns.Add(New DBIndexColumn("CIType", True))
            rzIndex.Columns.Add(New DBIndexColumn("CIName", True))
            rzIndex.Columns.Add(New DBIndexColumn("CIVariant", True))
            rzIndex.Columns.Add(New DBIndexColumn("CISerial", True))

            ' CISpec is dropped and then created from the same definition, so the index ends up
            ' matching these columns and flags whatever existed before.
            intErrorCode = rzDBAdmin.DropIndex("CI", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            intErrorCode = rzDBAdmin.CreateIndex("CI", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            rzIndex = New DBIndex("ACVDateTime", False, False, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACVDateTime", True))

            intErrorCode = rzDBAdmin.CreateIndex("ACV", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            rzIndex = New DBIndex("ACVUser", False, False, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACVUser", True))

            intErrorCode = rzDBAdmin.CreateIndex("ACV", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            rzIndex = New DBIndex("ACVSession", False, False, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACVSession", True))

            intErrorCode = rzDBAdmin.CreateIndex("ACV", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            rzIndex = New DBIndex("ACVType", False, False, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACVType", True))

            intErrorCode = rzDBAdmin.CreateIndex("ACV", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            rzIndex = New DBIndex("ACVObjectID", False, False, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACVObjectID", True))

            intErrorCode = rzDBAdmin.CreateIndex("ACV", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            ' The three ACT object-ID columns each get their own single-column index rather than
            ' one composite index.
            rzIndex = New DBIndex("ACTPrimaryObjID", False, False, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACTPrimaryObjID", True))

            intErrorCode = rzDBAdmin.CreateIndex("ACT", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            rzIndex = New DBIndex("ACTSecondaryObjID1", False, False, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACTSecondaryObjID1", True))

            intErrorCode = rzDBAdmin.CreateIndex("ACT", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            rzIndex = New DBIndex("ACTSecondaryObjID2", False, False, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACTSecondaryObjID2", True))

            intErrorCode = rzDBAdmin.CreateIndex("ACT", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            ' Drop old ACRPK index
            rzIndex = New DBIndex("ACR_ACRPK", True, True, False)
            ' The result of this drop is never checked; the next assignment overwrites it, so the
            ' step carries on whatever DropIndex returns.
            rzIndex.Columns.Add(New DBIndexColumn("ACRACVID", True))
            rzIndex.Columns.Add(New DBIndexColumn("ACRCIObjID", True))
            intErrorCode = rzDBAdmin.DropIndex("ACR", rzIndex, rzErr)

            'Create new primary index for Action Resources (Person Details)
            rzIndex = New DBIndex("ACRPK", True, True, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACRACVID", True))
            rzIndex.Columns.Add(New DBIndexColumn("ACRCIObjID", True))

            ' Dropping the new name before creating it means CreateIndex does not meet an index
            ' with the same name; only the create result is checked.
            intErrorCode = rzDBAdmin.DropIndex("ACR", rzIndex, rzErr)

            intErrorCode = rzDBAdmin.CreateIndex("ACR", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            ' Create primary index for Activity Table
            rzIndex = New DBIndex("ACT_ACTPK", True, True, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACTACVID", True))
            rzIndex.Columns.Add(New DBIndexColumn("ACTSeqNo", True))

            ' As with ACR, the old underscore-prefixed name and then the new name are dropped
            ' without checking, and only the following create can stop the upgrade.
            intErrorCode = rzDBAdmin.DropIndex("ACT", rzIndex, rzErr)


            rzIndex = New DBIndex("ACTPK", True, True, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACTACVID", True))
            rzIndex.Columns.Add(New DBIndexColumn("ACTSeqNo", True))

            intErrorCode = rzDBAdmin.DropIndex("ACT", rzIndex, rzErr)

            intErrorCode = rzDBAdmin.CreateIndex("ACT", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            ' Drop Old ACV_ACVID index
            rzIndex = New DBIndex("ACV_ACVID", True, True, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACVID", True))

            ' This ACV drop follows the same pattern, so a failed drop here is ignored.
            intErrorCode = rzDBAdmin.DropIndex("ACV", rzIndex, rzErr)

            ' Create Index ACVID
            rzIndex = New DBIndex("ACVID", True, True, False)
            rzIndex.Columns.Add(New DBIndexColumn("ACVID", True))

            intErrorCode = rzDBAdmin.DropIndex("ACV", rzIndex, rzErr)

            intErrorCode = rzDBAdmin.CreateIndex("ACV", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode


            ' Reached only after every change above passed the error check, so the caller sees
            ' 8.0.1 only for a completed step.
            rzSchemaLevel = New SchemaLevel("8.0.1")

            Return 0
        Catch rzEx As Exception
            ' The return value is whatever AddError gives back for the wrapped exception.
            Return rzErr.AddError(CimeraUtilError.CSU001(rzEx))
        End Try
    End Function
End Class
''' 7.0.0 to 8.0.0
Public Class upgrade7_0_0to8_0_0
    ''' <summary>
    ''' Widens FLRInteger to a 64-bit integer and rebuilds the FLRFieldInteger index around it; on
    ''' success rzSchemaLevel becomes 8.0.0.
    ''' </summary>
    Public Shared Function Upgrade(ByVal rzDBAdmin As DBAdministrator, ByVal rzInitialSchemaLevel As SchemaLevel, ByVal rzTargetSchemaLevel As SchemaLevel, ByRef rblnIndexesDeleted As Boolean, ByRef rzSchemaLevel As SchemaLevel, ByVal rzErr As ErrorInfo) As Integer
        Dim intErrorCode As Integer
        Try
            ' FLR Index change to accomodate long fields
            Dim rzIndex As DBIndex
            rzIndex = New DBIndex("FLRFieldInteger", False, False, False)
            rzIndex.Columns.Add(New DBIndexColumn("FLRField", True))
            rzIndex.Columns.Add(New DBIndexColumn("FLRInteger", True))

            ' The index covers FLRInteger, so it is dropped before the column type changes and
            ' rebuilt afterwards; unlike the drops in the 8.0.1 step, a failure here stops the
            ' upgrade.
            intErrorCode = rzDBAdmin.DropIndex("FLR", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            Dim rzColumn As DBColumn
            ' The third DBColumn argument and the two Boolean flags passed to AlterColumn are used
            ' as they stand.
            rzColumn = New DBColumn("FLRInteger", DBDataType.Int64, True)
            intErrorCode = rzDBAdmin.AlterColumn("FLR", rzColumn, True, False, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            ' The same rzIndex object used for the drop is passed again, so the index comes back
            ' with identical columns and flags on the altered column.
            intErrorCode = rzDBAdmin.CreateIndex("FLR", rzIndex, rzErr)
            If intErrorCode > 4 Then Return intErrorCode

            rzSchemaLevel = New SchemaLevel("8.0.0")

            Return 0
        Catch rzEx As Exception
            Return rzErr.AddError(CimeraUtilError.CSU001(rzEx))
        End Try
    End Function
End Class
''' 5.2.0 to 6.0.0
Public Class Upgrade5_2_0to6_0_0
    ''' <summary>
    ''' Creates the RPQ table with three columns and an index on RPQID; on success rzSchemaLevel
    ''' becomes 6.0.0.
    ''' </summary>
    Public Shared Function Upgrade(ByVal rzDBAdmin As Server.DBAdministrator, ByVal rzInitialSchemaLevel As Common.SchemaLevel, ByVal rzTargetSchemaLevel As Common.SchemaLevel, ByRef rblnIndexesDeleted As Boolean, ByRef rzSchemaLevel As Common.SchemaLevel, ByVal rzErr As Common.ErrorInfo) As Integer
        Dim intErrorCode As Integer
        Try
            ' Create the RPQ table
            Dim rzTable As DBTable
            rzTable = New DBTable("RPQ")
            rzTable.Columns.Add(New DBColumn("RPQID", DBDataType.Int32, False))
            rzTable.Columns.Add(New DBColumn("RPQAction", DBDataType.String, False))
            rzTable.Columns.Add(New DBColumn("RPQObject", DBDataType.StringFix, False))
            ' The index definition is attached to the table before CreateTable runs, so the table
            ' and its RPQID index are built in one call.
            rzTable.AddIndexForColumn("RPQID", True, True, True)

            intErrorCode = rzDBAdmin.CreateTable(rzTable, rzErr)
            If intErrorCode > 4 Then Return intErrorCode


            ' This step sets its target level directly and does not read rzInitialSchemaLevel or
            ' rzTargetSchemaLevel.
            rzSchemaLevel = New SchemaLevel("6.0.0")

            Return 0
        Catch rzEx As Exception
            Return rzErr.AddError(CimeraUtilError.CSU001(rzEx))
        End Try
    End Function
End Class
