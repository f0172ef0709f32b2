' Brings a database's schema forward one level at a time until it reaches a level that has no
' upgrade step. UpgradeDB reads the starting level from the system status and then loops. Each
' pass opens a transaction on SQL Server, marks the database as upgrade in progress, runs the step
' for the current level, writes the new level into SYS, restores the earlier status and commits.
' The steps share lzDBAdmin, the current level (which each step advances through ByRef) and the
' index flag, which is acted on once after the loop.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server

Public Class SchemaUpgrader
    ''' <summary>
    ''' Returns 0 on success, or the first code above 4 met. rstrInitialSchemaLevel is the level
    ''' read at the start. rstrFinalSchemaLevel is set after each upgrade step that returned without
    ''' error, to the level it reached.
    ''' </summary>
    Public Shared Function UpgradeDB(ByVal rzDBAccessor As Common.DBAccessor, ByRef rstrInitialSchemaLevel As String, ByRef rstrFinalSchemaLevel As String, rzErr As Common.ErrorInfo) As Integer
        Dim lzStatus As Common.CimeraStatus = Nothing
        Dim lintRetVal As Integer

        Dim lstrSQL As String

        ' This first read uses a throwaway ErrorInfo, so its errors never reach rzErr; only a code
        ' above 4 is passed back.
        lintRetVal = SystemStatusControl.GetSystemStatus(rzDBAccessor, lzStatus, New Common.ErrorInfo)
        If lintRetVal > 4 Then
            Return lintRetVal
        End If

        Dim lzDBAdmin As DBAdministrator = New DBAdministrator(rzDBAccessor)
        Dim lzInitialSchemaLevel As Common.SchemaLevel = lzStatus.DBSchemaLevel
        rstrInitialSchemaLevel = lzInitialSchemaLevel.ToString
        ' Every step is given the last entry of gzSchemas as its target level.
        Dim lzFinalSchemaLevel As Common.SchemaLevel = gzSchemas.Item(gzSchemas.Count - 1)
        Dim lzCurrentSchemaLevel As Common.SchemaLevel = lzInitialSchemaLevel

        ' Steps may set this ByRef flag; the indexes are then rebuilt once, after all steps, from
        ' the schema of the level reached.
        Dim blnNeedNewIndexes As Boolean = False

        Dim blnGoAgain As Boolean = True
        While blnGoAgain
            If rzDBAccessor.DbInfo.DBType = DbInfo.DBSystemType.SQLServer Then 'start a transaction so everything is done all or nothing
                lintRetVal = rzDBAccessor.StartTransaction(rzErr)
                If lintRetVal > 4 Then
                    Return lintRetVal
                End If
            End If

            Dim lzStatusBefore As Common.CimeraStatus = Nothing
            ' Status is read inside each pass, so the value put back after the step is the one in
            ' force before the in-progress marker.
            lintRetVal = SystemStatusControl.GetSystemStatus(rzDBAccessor, lzStatusBefore, rzErr)
            If lintRetVal > 4 Then
                Return lintRetVal
            End If
            lintRetVal = SystemStatusControl.SetSystemStatus(rzDBAccessor, Common.CimeraStatus.DBStatus.kDBStatusSchemaUpgradeInProgress, rzErr)
            If lintRetVal > 4 Then
                Return lintRetVal
            End If

            ' Kept so the end of the pass can tell whether the step moved the level.
            Dim lstrLevelBefore As String = lzCurrentSchemaLevel.ToString
            ' Dispatch is on the level's string form, so each Case must match an entry in
            ' gcstrSchemaList exactly. If each step advances one level, a database at 5.1.0 takes
            ' one pass each for 5.1.0, 5.1.1, 5.2.0 and onward, and the pass at 9.1.0 falls to
            ' Case Else.
            Select Case lzCurrentSchemaLevel.ToString
                Case "4.0.0"
                    lintRetVal = Upgrade4_0_0to5_0_0.Upgrade(lzDBAdmin, lzInitialSchemaLevel, lzFinalSchemaLevel, blnNeedNewIndexes, lzCurrentSchemaLevel, rzErr)
                    If lintRetVal > 4 Then
                        Return lintRetVal
                    End If
                Case "5.0.0"
                    lintRetVal = Upgrade5_0_0to5_1_0.Upgrade(lzDBAdmin, lzInitialSchemaLevel, lzFinalSchemaLevel, blnNeedNewIndexes, lzCurrentSchemaLevel, rzErr)
                    If lintRetVal > 4 Then
                        Return lintRetVal
                    End If
                Case "5.1.0"
                    lintRetVal = Upgrade5_1_0to5_1_1.Upgrade(lzDBAdmin, lzInitialSchemaLevel, lzFinalSchemaLevel, blnNeedNewIndexes, lzCurrentSchemaLevel, rzErr)
                    If lintRetVal > 4 Then
                        Return lintRetVal
                    End If
                Case "5.1.1"
                    lintRetVal = Upgrade5_1_1to5_2_0.Upgrade(lzDBAdmin, lzInitialSchemaLevel, lzFinalSchemaLevel, blnNeedNewIndexes, lzCurrentSchemaLevel, rzErr)
                    If lintRetVal > 4 Then
                        Return lintRetVal
                    End If
                Case "5.2.0"
                    lintRetVal = Upgrade5_2_0to6_0_0.Upgrade(lzDBAdmin, lzInitialSchemaLevel, lzFinalSchemaLevel, blnNeedNewIndexes, lzCurrentSchemaLevel, rzErr)
                    If lintRetVal > 4 Then
                        Return lintRetVal
                    End If
                Case "6.0.0"
                    lintRetVal = upgrade6_0_0to7_0_0.Upgrade(lzDBAdmin, lzInitialSchemaLevel, lzFinalSchemaLevel, blnNeedNewIndexes, lzCurrentSchemaLevel, rzErr)
                    If lintRetVal > 4 Then
                        Return lintRetVal
                    End If
                Case "7.0.0"
                    lintRetVal = upgrade7_0_0to8_0_0.Upgrade(lzDBAdmin, lzInitialSchemaLevel, lzFinalSchemaLevel, blnNeedNewIndexes, lzCurrentSchemaLevel, rzErr)
                    If lintRetVal > 4 Then
                        Return lintRetVal
                    End If
                Case "8.0.0"
                    lintRetVal = upgrade8_0_0to8_0_1.Upgrade(lzDBAdmin, lzInitialSchemaLevel, lzFinalSchemaLevel, blnNeedNewIndexes, lzCurrentSchemaLevel, rzErr)
                    If lintRetVal > 4 Then
                        Return lintRetVal
                    End If
                Case "8.0.1"
                    ' Access (JET) databases cannot go past 8.0.1. The step to 9.0.0 is refused with
                    ' CSU034.
                    If rzDBAccessor.DbInfo.DBType = DbInfo.DBSystemType.Access Then
                        Return rzErr.AddError(CimeraUtilError.CSU034)
                    End If
                    lintRetVal = upgrade8_0_1to9_0_0.Upgrade(lzDBAdmin, lzInitialSchemaLevel, lzFinalSchemaLevel, blnNeedNewIndexes, lzCurrentSchemaLevel, rzErr)
                    If lintRetVal > 4 Then
                        Return lintRetVal
                    End If
                Case "9.0.0"
                    lintRetVal = upgrade9_0_0to9_1_0.Upgrade(lzDBAdmin, lzInitialSchemaLevel, lzFinalSchemaLevel, blnNeedNewIndexes, lzCurrentSchemaLevel, rzErr)
                    If lintRetVal > 4 Then
                        Return lintRetVal
                    End If
                Case Else
                    blnGoAgain = False 'if we don't recognize the current schema level we're at simply stop
            End Select

            ' Case Else also reaches here, so a pass at the top level or at an unknown level still
            ' rewrites the same level to SYS and restores the status before the loop ends.
            rstrFinalSchemaLevel = lzCurrentSchemaLevel.ToString

            ' The UPDATE has no WHERE clause, so every row of SYS gets the new level.
            lstrSQL = "UPDATE " & rzDBAccessor.GetTableRef("SYS") & " SET " & "SYSDBSchema" & "='" & lzCurrentSchemaLevel.ToString & "'"
            lintRetVal = lzDBAdmin.DBAccessor.ExecuteCommand(lstrSQL, False, "SchemaUpgrader::UpgradeDB", rzErr)
            If lintRetVal > 4 Then
                Return lintRetVal
            End If

            ' Restores the status read before this pass rather than a fixed value, so the database
            ' returns to whatever state it had before.
            lintRetVal = SystemStatusControl.SetSystemStatus(rzDBAccessor, lzStatusBefore.Status, rzErr)
            If lintRetVal > 4 Then
                Return lintRetVal
            End If
            ' InTransaction is checked rather than DBType, so only a pass that actually opened a
            ' transaction commits.
            If rzDBAccessor.InTransaction Then
                lintRetVal = rzDBAccessor.CommitTransaction(rzErr)
                If lintRetVal > 4 Then
                    Return lintRetVal
                End If
            End If
            ' A step that leaves the level where it was (one cancelled at its prompt) ends the loop.
            If lzCurrentSchemaLevel.ToString = lstrLevelBefore Then blnGoAgain = False
        End While

        ' Indexes are built once from the schema files of the final level, after the last pass has
        ' committed.
        If blnNeedNewIndexes Then

            Dim lzSchema As Common.DBSchema = Nothing
            lintRetVal = Common.DBSchema.LoadSchema(gstrSchemaPath, lzCurrentSchemaLevel, lzSchema, rzErr)
            If lintRetVal > 4 Then
                Return lintRetVal
            End If

            lintRetVal = lzDBAdmin.CreateAllIndexes(lzSchema, rzErr)
            If lintRetVal > 4 Then
                Return lintRetVal
            End If
        End If

        ' Codes from 1 to 4 returned by steps or commands are not passed back in this result.
        Return 0
    End Function
End Class
