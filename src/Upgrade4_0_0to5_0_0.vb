' Upgrades a database from schema level 4.0.0 to 5.0.0 through one shared method. The method runs
' in a fixed order: user confirmation, a one-time index drop, column redefinitions, an optional
' Access-only rebuild of boolean columns, and moving FLR boolean values into FLRInteger. It then
' rewrites data in the CI, CIV, ACT and OLD tables. For each of those tables it reads every row
' into a list of small private holder objects and closes the reader, then issues one UPDATE per
' buffered row. Any step returning a code above 4 ends the method with that code, and steps
' already done are not undone here.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server

''' <summary>
''' Only Upgrade is public; the nested classes only carry row values between the read pass and the
''' update pass.
''' </summary>
Public Class Upgrade4_0_0to5_0_0

    ''' <summary>
    ''' Holds one CI row. Every field starts as an empty string, so NULL columns reach ToUpper and
    ''' Replace as "" rather than Nothing.
    ''' </summary>
    Private Class CIInfo
        Public CIID As String
        Public CIName As String
        Public CIVariant As String
        Public CISerial As String
        Public CIDesc As String
        Public CIUID As String
        Public CIData As String
        Public Sub New()
            CIID = ""
            CIName = ""
            CIVariant = ""
            CISerial = ""
            CIDesc = ""
            CIUID = ""
            CIData = ""
        End Sub
    End Class
    ''' <summary>
    ''' Holds one CIV row; CIObjID is the key used to target the later UPDATE.
    ''' </summary>
    Private Class CIVInfo
        Public CIObjID As String
        Public CIVName As String
        Public CIVDesc As String
        Public CIVData As String
        Public Sub New()
            CIObjID = ""
            CIVName = ""
            CIVDesc = ""
            CIVData = ""
        End Sub
    End Class
    ''' <summary>
    ''' Holds one ACT row; ACTACVID together with ACTSeqNo form the key for its UPDATE.
    ''' </summary>
    Private Class ACTInfo
        Public ACTACVID As String
        Public ACTSeqNo As Integer
        Public ACTFieldActions As String
        Public Sub New()
            ACTACVID = ""
            ACTSeqNo = 0
            ACTFieldActions = ""
        End Sub
    End Class
    ''' <summary>
    ''' Holds one OLD row; OLDOLKID is the key for its UPDATE.
    ''' </summary>
    Private Class OLDInfo
        Public OLDOLKID As String
        Public OLDData As String
        Public Sub New()
            OLDOLKID = ""
            OLDData = ""
        End Sub
    End Class
    ''' <summary>
    ''' Returns 0 on success, otherwise the first code above 4 from a database step or the code from
    ''' rzErr.AddError when the user cancels. rblnIndexesDeleted is ByRef so that a repeat call
    ''' after a later failure skips the index drop. rzSchemaLevel is set only on success.
    ''' </summary>
    Public Shared Function Upgrade(rzDBAdmin As DBAdministrator, rzInitialSchemaLevel As SchemaLevel, rzTargetSchemaLevel As SchemaLevel, ByRef rblnIndexesDeleted As Boolean, ByRef rzSchemaLevel As SchemaLevel, rzErr As ErrorInfo) As Integer

        Dim intRC As Integer
        Dim objCol As DBColumn
        Dim strSQL As String
        Dim rdrDB As IDataReader
        Dim alCIs As ArrayList
        Dim objCI As CIInfo
        Dim objSerializedData As SerializedData
        Dim objParms As DBRequestParmList
        Dim objRequest As DBRequest
        Dim alCIVs As ArrayList
        Dim objCIV As CIVInfo
        Dim alACTs As ArrayList
        Dim objACT As ACTInfo
        Dim alOLDs As ArrayList
        Dim objOLD As OLDInfo

        ' The prompt lists manual schema changes the later steps rely on; any answer other than
        ' Yes returns before the database is touched.
        If MsgBox("For the upgrade from 4 to 5-0.0 to work you MUST first rename all primary keys to the format xxxPK where xxx is the table name, e.g. FLRPK." & vbCrLf & _
                   "You must change the SYSDBSchema column to be varchar(12) nullable." & vbCrLf & _
                   "You must also remove all duplicate indexes where there is already a primary index defined." & vbCrLf & _
                   "Finally change the FLR index 'ID/Field' to 'IDField' if not already done." & vbCrLf & vbCrLf & _
                   "Do not proceed until you have performed these actions" & vbCrLf & vbCrLf & _
                   "Do you want to proceed?", MsgBoxStyle.YesNo, "Confirm Primary Keys Renamed") <> MsgBoxResult.Yes Then
            Return rzErr.AddError(CimeraUtilError.CSU020("Upgrade 4 to 5-0.0", 1, "Upgrade cancelled", ""))
        End If

        ' Indexes are dropped only when the caller has not already done so, so a repeat run does
        ' not attempt the drop a second time.
        If rblnIndexesDeleted = False Then
            Dim sch As DBSchema = Nothing
            ' The 4.0.0 schema definition is loaded explicitly so DropAllIndexes works from the
            ' index list of the old level.
            intRC = DBSchema.LoadSchema(Globals.gstrSchemaPath, New SchemaLevel("4.0.0"), sch, rzErr)
            If intRC > 4 Then
                Return intRC
            End If
            intRC = rzDBAdmin.DropAllIndexes(sch, rzErr)
            If intRC > 4 Then
                Return intRC
            End If
            ' Set only after both the load and the drop succeed, so a failure here leaves the flag
            ' False and the next run retries the drop.
            rblnIndexesDeleted = True
        End If

        ' Each column is redefined in its own call, and the first call returning above 4 stops the
        ' upgrade with that call's code.
        objCol = New DBColumn("ACTPrimaryObjSpec", DBDataType.Char, False, 255)
        intRC = rzDBAdmin.AlterColumn("ACT", objCol, True, False, rzErr)
        If intRC > 4 Then
            Return intRC
        End If
        objCol = New DBColumn("ACTSecondaryObjSpec1", DBDataType.Char, True, 255)
        intRC = rzDBAdmin.AlterColumn("ACT", objCol, True, False, rzErr)
        If intRC > 4 Then
            Return intRC
        End If
        objCol = New DBColumn("ACTSecondaryObjSpec2", DBDataType.Char, True, 255)
        intRC = rzDBAdmin.AlterColumn("ACT", objCol, True, False, rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        objCol = New DBColumn("ACVSession", DBDataType.Varchar, False, 50)
        intRC = rzDBAdmin.AlterColumn("ACV", objCol, False, True, rzErr)
        If intRC > 4 Then
            Return intRC
        End If
        objCol = New DBColumn("ACVObjectID", DBDataType.Varchar, False, 50)
        intRC = rzDBAdmin.AlterColumn("ACV", objCol, True, True, rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        objCol = New DBColumn("ACVObjectSpec", DBDataType.Char, False, 255)
        intRC = rzDBAdmin.AlterColumn("ACV", objCol, False, True, rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        objCol = New DBColumn("CIObjSpec", DBDataType.Char, True, 255)
        intRC = rzDBAdmin.AlterColumn("CI", objCol, True, False, rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        objCol = New DBColumn("CIVObjSpec", DBDataType.Char, True, 255)
        intRC = rzDBAdmin.AlterColumn("CIV", objCol, True, False, rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        objCol = New DBColumn("EXTLastSuccessfulRun", DBDataType.DateTime, True, 19)
        intRC = rzDBAdmin.AlterColumn("EXT", objCol, True, True, rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        ' FullMemo and Character columns are built without a length argument, unlike the Char,
        ' Varchar and DateTime columns.
        objCol = New DBColumn("FLRFieldType", DBDataType.FullMemo, True)
        intRC = rzDBAdmin.AlterColumn("FLR", objCol, True, False, rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        objCol = New DBColumn("JOBDesc", DBDataType.Char, True, 255)
        intRC = rzDBAdmin.AlterColumn("JOB", objCol, True, False, rzErr)
        If intRC > 4 Then
            Return intRC
        End If
        objCol = New DBColumn("JOBLastRun", DBDataType.DateTime, True, 19)
        intRC = rzDBAdmin.AlterColumn("JOB", objCol, True, True, rzErr)
        If intRC > 4 Then
            Return intRC
        End If
        objCol = New DBColumn("JOBNextRunDue", DBDataType.DateTime, False, 19)
        intRC = rzDBAdmin.AlterColumn("JOB", objCol, True, False, rzErr)
        If intRC > 4 Then
            Return intRC
        End If
        objCol = New DBColumn("JOBSuccessNotifyees", DBDataType.Character, True)
        intRC = rzDBAdmin.AlterColumn("JOB", objCol, False, True, rzErr)
        If intRC > 4 Then
            Return intRC
        End If
        objCol = New DBColumn("JOBFailureNotifyees", DBDataType.Character, True)
        intRC = rzDBAdmin.AlterColumn("JOB", objCol, False, True, rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        objCol = New DBColumn("MTXTimeStamp", DBDataType.DateTime, False, 19)
        intRC = rzDBAdmin.AlterColumn("MTX", objCol, True, False, rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        objCol = New DBColumn("OBJSpec", DBDataType.Char, False, 255)
        intRC = rzDBAdmin.AlterColumn("OBJ", objCol, True, False, rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        ' The boolean rebuild applies only to Access databases; other database types go straight
        ' to the FLRInteger copy below.
        If rzDBAdmin.DBAccessor.DbInfo.DBType = DbInfo.DBSystemType.Access Then
            'In this case update all the boolean fields to integer fields
            Dim mr As MsgBoxResult
            ' Yes converts both columns, No skips the conversion but continues the upgrade, and
            ' Cancel aborts with an error.
            mr = MsgBox("Are VLPListLink and FLRBoolean fields still Boolean? If so I can convert them for you", MsgBoxStyle.YesNoCancel, "Do Boolean Fields Exist?")
            If mr = MsgBoxResult.Cancel Then
                Return rzErr.AddError(CimeraUtilError.CSU020("Upgrade 4 to 5-0.0", 1, "Upgrade cancelled", ""))
            ElseIf mr = MsgBoxResult.Yes Then
                ' FLRBoolean is rebuilt through a temporary column: copy values into FLRTemp as 1
                ' or 0, drop and recreate FLRBoolean, copy back, then drop FLRTemp. The drop must
                ' come before the create because the new column reuses the name.
                intRC = rzDBAdmin.CreateColumn("FLR", New DBColumn("FLRTemp", DBDataType.BooleanValue, True), rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                ' Only boolean field rows are copied; for example, an FLRField of 'FLD:BActive'
                ' matches the pattern, while one starting 'FLD:T' gets no value from these
                ' updates.
                strSQL = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("FLR") & " SET FLRTemp=1 WHERE FLRField LIKE 'FLD:B%' AND FLRBoolean=True"
                intRC = rzDBAdmin.DBAccessor.ExecuteCommand(strSQL, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                strSQL = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("FLR") & " SET FLRTemp=0 WHERE FLRField LIKE 'FLD:B%' AND FLRBoolean=False"
                intRC = rzDBAdmin.DBAccessor.ExecuteCommand(strSQL, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                intRC = rzDBAdmin.DropColumn("FLR", "FLRBoolean", rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                intRC = rzDBAdmin.CreateColumn("FLR", New DBColumn("FLRBoolean", DBDataType.BooleanValue, True), rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                strSQL = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("FLR") & " SET FLRBoolean=FLRTemp"
                intRC = rzDBAdmin.DBAccessor.ExecuteCommand(strSQL, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                intRC = rzDBAdmin.DropColumn("FLR", "FLRTemp", rzErr)
                If intRC > 4 Then
                    Return intRC
                End If

                ' VLPListLink goes through the same temp-column sequence, but every row whose
                ' value is True or False is copied, and the recreated column is built with False
                ' as its third argument, unlike FLRBoolean.
                intRC = rzDBAdmin.CreateColumn("VLP", New DBColumn("VLPTemp", DBDataType.BooleanValue, True), rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                strSQL = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("VLP") & " SET VLPTemp=1 WHERE VLPListLink=True"
                intRC = rzDBAdmin.DBAccessor.ExecuteCommand(strSQL, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                strSQL = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("VLP") & " SET VLPTemp=0 WHERE VLPListLink=False"
                intRC = rzDBAdmin.DBAccessor.ExecuteCommand(strSQL, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                intRC = rzDBAdmin.DropColumn("VLP", "VLPListLink", rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                intRC = rzDBAdmin.CreateColumn("VLP", New DBColumn("VLPListLink", DBDataType.BooleanValue, False), rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                strSQL = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("VLP") & " SET VLPListLink=VLPTemp"
                intRC = rzDBAdmin.DBAccessor.ExecuteCommand(strSQL, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
                intRC = rzDBAdmin.DropColumn("VLP", "VLPTemp", rzErr)
                If intRC > 4 Then
                    Return intRC
                End If
            End If
        End If
        ' Runs for every database type. Boolean field rows get their value copied into FLRInteger,
        ' after which FLRBoolean is dropped. A FLRBoolean just recreated on Access therefore
        ' exists only long enough to feed this copy.
        strSQL = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("FLR") & " SET FLRInteger=FLRBoolean WHERE FLRField LIKE 'FLD:B%'"
        intRC = rzDBAdmin.DBAccessor.ExecuteCommand(strSQL, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
        If intRC > 4 Then
            Return intRC
        End If
        intRC = rzDBAdmin.DropColumn("FLR", "FLRBoolean", rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        ' The new column receives the old CIData content, because CIData itself is overwritten
        ' with serialized data below.
        intRC = rzDBAdmin.CreateColumn("CI", New DBColumn("CIUserData", DBDataType.Character, True), rzErr)
        If intRC > 4 Then
            Return intRC
        End If
        strSQL = "SELECT CIID,CIName,CIVariant,CISerial,CIDescription,CIUID,CIData FROM " & rzDBAdmin.DBAccessor.GetTableRef("CI")
        ' Cleared before the Try so the Finally check sees Nothing if ExecuteQuery fails before
        ' assigning a reader.
        rdrDB = Nothing
        alCIs = New ArrayList
        Try
            intRC = rzDBAdmin.DBAccessor.ExecuteQuery(strSQL, rdrDB, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
            If intRC > 4 Then
                Return intRC
            End If
            ' CIID and CIName are read without a NULL check, so a NULL in either would make
            ' GetString fail. The other columns keep their "" default when NULL.
            Do While rdrDB.Read
                objCI = New CIInfo
                objCI.CIID = rdrDB.GetString(0)
                objCI.CIName = rdrDB.GetString(1)
                If rdrDB.IsDBNull(2) = False Then
                    objCI.CIVariant = rdrDB.GetString(2)
                End If
                If rdrDB.IsDBNull(3) = False Then
                    objCI.CISerial = rdrDB.GetString(3)
                End If
                If rdrDB.IsDBNull(4) = False Then
                    objCI.CIDesc = rdrDB.GetString(4)
                End If
                If rdrDB.IsDBNull(5) = False Then
                    objCI.CIUID = rdrDB.GetString(5)
                End If
                If rdrDB.IsDBNull(6) = False Then
                    objCI.CIData = rdrDB.GetString(6)
                End If
                alCIs.Add(objCI)
            Loop
        Finally
            ' The Finally closes and disposes the reader even on an early return inside the Try.
            ' All rows are buffered first because the reader is closed before any UPDATE runs.
            If Not rdrDB Is Nothing Then
                If rdrDB.IsClosed = False Then
                    rdrDB.Close()
                End If
                rdrDB.Dispose()
                rdrDB = Nothing
            End If
        End Try
        ' SerializedData is built from the original-case values, while the searchable columns are
        ' stored uppercased. For example, a CIName of "Server1" is written as "SERVER1", but the
        ' serialized CIData still holds "Server1".
        For Each objCI In alCIs
            objSerializedData = New SerializedData(objCI.CIName, objCI.CIVariant, objCI.CISerial, objCI.CIUID, objCI.CIDesc)
            objParms = New DBRequestParmList
            objParms.Add(New DBRequestParm("CIName", DbType.String, objCI.CIName.ToUpper))
            objParms.Add(New DBRequestParm("CISerial", DbType.String, objCI.CISerial.ToUpper))
            objParms.Add(New DBRequestParm("CIVariant", DbType.String, objCI.CIVariant.ToUpper))
            objParms.Add(New DBRequestParm("CIUID", DbType.String, objCI.CIUID.ToUpper))
            objParms.Add(New DBRequestParm("CIDescription", DbType.String, objCI.CIDesc.ToUpper))
            objParms.Add(New DBRequestParm("CIData", DbType.String, objSerializedData.ToString))
            ' Each of the characters U+E001, U+E002 and U+E003 is replaced by the control
            ' character with code 1, 2 or 3. The replacements cannot interfere with each other
            ' because no output character is an input of a later Replace.
            objParms.Add(New DBRequestParm("CIUserData", DbType.String, objCI.CIData.Replace(ChrW(&HE001), ChrW(1)).Replace(ChrW(&HE002), ChrW(2)).Replace(ChrW(&HE003), ChrW(3))))
            ' The key is embedded as a literal with single quotes doubled, so a CIID of A'1
            ' becomes CIID='A''1'.
            objRequest = New DBRequest_UPDATE(rzDBAdmin.DBAccessor.DbInfo, "CI", objParms, "CIID='" & objCI.CIID.Replace("'", "''") & "'")
            intRC = rzDBAdmin.DBAccessor.ExecuteRequest(objRequest, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
            If intRC > 4 Then
                Return intRC
            End If
        Next
        ' Same pattern as CI: the old CIVersionData moves to the new CIVersionUserData column, and
        ' CIVersionData is replaced with serialized data.
        intRC = rzDBAdmin.CreateColumn("CIV", New DBColumn("CIVersionUserData", DBDataType.Character, True), rzErr)
        If intRC > 4 Then
            Return intRC
        End If
        ' Only rows where CIObjID differs from CIVCIID are read; rows where the two are equal are
        ' left untouched by this pass.
        strSQL = "SELECT CIObjID,CIVersionName,CIVersionDescription,CIVersionData FROM " & rzDBAdmin.DBAccessor.GetTableRef("CIV") & " WHERE CIObjID<>CIVCIID"
        alCIVs = New ArrayList
        Try
            intRC = rzDBAdmin.DBAccessor.ExecuteQuery(strSQL, rdrDB, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
            If intRC > 4 Then
                Return intRC
            End If
            Do While rdrDB.Read
                objCIV = New CIVInfo
                objCIV.CIObjID = rdrDB.GetString(0)
                objCIV.CIVName = rdrDB.GetString(1)
                If rdrDB.IsDBNull(2) = False Then
                    objCIV.CIVDesc = rdrDB.GetString(2)
                End If
                If rdrDB.IsDBNull(3) = False Then
                    objCIV.CIVData = rdrDB.GetString(3)
                End If
                alCIVs.Add(objCIV)
            Loop
        Finally
            If Not rdrDB Is Nothing Then
                If rdrDB.IsClosed = False Then
                    rdrDB.Close()
                End If
                rdrDB.Dispose()
                rdrDB = Nothing
            End If
        End Try
        For Each objCIV In alCIVs
            ' Unlike CI, the serialized data here is built from just the name and description.
            objSerializedData = New SerializedData(objCIV.CIVName, objCIV.CIVDesc)
            objParms = New DBRequestParmList
            objParms.Add(New DBRequestParm("CIVersionName", DbType.String, objCIV.CIVName.ToUpper))
            objParms.Add(New DBRequestParm("CIVersionDescription", DbType.String, objCIV.CIVDesc.ToUpper))
            objParms.Add(New DBRequestParm("CIVersionData", DbType.String, objSerializedData.ToString))
            objParms.Add(New DBRequestParm("CIVersionUserData", DbType.String, objCIV.CIVData.Replace(ChrW(&HE001), ChrW(1)).Replace(ChrW(&HE002), ChrW(2)).Replace(ChrW(&HE003), ChrW(3))))
            objRequest = New DBRequest_UPDATE(rzDBAdmin.DBAccessor.DbInfo, "CIV", objParms, "CIObjID='" & objCIV.CIObjID.Replace("'", "''") & "'")
            intRC = rzDBAdmin.DBAccessor.ExecuteRequest(objRequest, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
            If intRC > 4 Then
                Return intRC
            End If
        Next
        ' Uppercases every non-NULL FLRText, using UCASE on Access and UPPER elsewhere. The
        ' statement becomes, for example, UPDATE <FLR ref> SET FLRText=UPPER(FLRText) WHERE
        ' FLRText IS NOT NULL.
        strSQL = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("FLR") & " SET FLRText="
        If rzDBAdmin.DBAccessor.DbInfo.DBType = DbInfo.DBSystemType.Access Then
            strSQL = strSQL & "UCASE"
        Else
            strSQL = strSQL & "UPPER"
        End If
        strSQL = strSQL & "(FLRText) WHERE FLRText IS NOT NULL"
        intRC = rzDBAdmin.DBAccessor.ExecuteCommand(strSQL, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
        If intRC > 4 Then
            Return intRC
        End If

        ' ACT rows are buffered the same way, and only ACTFieldActions is rewritten.
        strSQL = "SELECT ACTACVID,ACTSeqNo,ACTFieldActions FROM " & rzDBAdmin.DBAccessor.GetTableRef("ACT")
        alACTs = New ArrayList
        Try
            intRC = rzDBAdmin.DBAccessor.ExecuteQuery(strSQL, rdrDB, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
            If intRC > 4 Then
                Return intRC
            End If
            Do While rdrDB.Read
                objACT = New ACTInfo
                objACT.ACTACVID = rdrDB.GetString(0)
                ' GetInt32 is called without a NULL check, so ACTSeqNo must be a non-NULL integer
                ' column.
                objACT.ACTSeqNo = rdrDB.GetInt32(1)
                If rdrDB.IsDBNull(2) = False Then
                    objACT.ACTFieldActions = rdrDB.GetString(2)
                End If
                alACTs.Add(objACT)
            Loop
        Finally
            If Not rdrDB Is Nothing Then
                If rdrDB.IsClosed = False Then
                    rdrDB.Close()
                End If
                rdrDB.Dispose()
                rdrDB = Nothing
            End If
        End Try
        For Each objACT In alACTs
            objParms = New DBRequestParmList
            objParms.Add(New DBRequestParm("ACTFieldActions", DbType.String, objACT.ACTFieldActions.Replace(ChrW(&HE001), ChrW(1)).Replace(ChrW(&HE002), ChrW(2)).Replace(ChrW(&HE003), ChrW(3))))
            ' ACTSeqNo is appended as a number, so ACTACVID X1 with sequence 3 gives ACTACVID='X1'
            ' AND ACTSeqNo=3.
            objRequest = New DBRequest_UPDATE(rzDBAdmin.DBAccessor.DbInfo, "ACT", objParms, "ACTACVID='" & objACT.ACTACVID.Replace("'", "''") & "' AND ACTSeqNo=" & objACT.ACTSeqNo)
            intRC = rzDBAdmin.DBAccessor.ExecuteRequest(objRequest, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
            If intRC > 4 Then
                Return intRC
            End If
        Next

        ' OLD rows are buffered and rewritten like ACT, keyed on OLDOLKID alone.
        strSQL = "SELECT OLDOLKID,OLDData FROM " & rzDBAdmin.DBAccessor.GetTableRef("OLD")
        alOLDs = New ArrayList
        Try
            intRC = rzDBAdmin.DBAccessor.ExecuteQuery(strSQL, rdrDB, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
            If intRC > 4 Then
                Return intRC
            End If
            Do While rdrDB.Read
                objOLD = New OLDInfo
                objOLD.OLDOLKID = rdrDB.GetString(0)
                If rdrDB.IsDBNull(1) = False Then
                    objOLD.OLDData = rdrDB.GetString(1)
                End If
                alOLDs.Add(objOLD)
            Loop
        Finally
            If Not rdrDB Is Nothing Then
                If rdrDB.IsClosed = False Then
                    rdrDB.Close()
                End If
                rdrDB.Dispose()
                rdrDB = Nothing
            End If
        End Try
        For Each objOLD In alOLDs
            objParms = New DBRequestParmList
            ' A NULL OLDData was buffered as "" and is sent back as an empty string value.
            objParms.Add(New DBRequestParm("OLDData", DbType.String, objOLD.OLDData.Replace(ChrW(&HE001), ChrW(1)).Replace(ChrW(&HE002), ChrW(2)).Replace(ChrW(&HE003), ChrW(3))))
            objRequest = New DBRequest_UPDATE(rzDBAdmin.DBAccessor.DbInfo, "OLD", objParms, "OLDOLKID='" & objOLD.OLDOLKID.Replace("'", "''") & "'")
            intRC = rzDBAdmin.DBAccessor.ExecuteRequest(objRequest, False, "Upgrade4_0_0to5_0_0::Upgrade", rzErr)
            If intRC > 4 Then
                Return intRC
            End If
        Next

        ' Reached only after every step has returned 4 or less, so the caller sees the new level
        ' only for a completed upgrade.
        rzSchemaLevel = New SchemaLevel("5.0.0")

        ' 0 signals success to the caller, matching the convention that codes up to 4 are not
        ' failures.
        Return 0

    End Function


End Class
