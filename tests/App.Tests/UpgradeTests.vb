''' <summary>
''' The schema upgrade, step by step to the last level, and the metadata the upgrade steps read and rewrite,
''' against the SQL Server stand-in.
''' </summary>
Public Class UpgradeTests

    ''' <summary>
    ''' Definition named UPG, the row the UI tests pick in Form_Databases; its MainDb is where
    ''' InitAt builds the schema and its ItemLibrary is where the attachment tests put files.
    ''' </summary>
    Private ReadOnly mzCimeraDb As CimeraDb = NewCimeraDb("UPG")
    ''' <summary>
    ''' Gathers the errors of every Upgrade call in a test; xUnit builds a new instance for each
    ''' test, so it starts empty each time and Errors.Single can count on one upgrade's errors.
    ''' </summary>
    Private ReadOnly mzErr As New ErrorInfo
    ''' <summary>
    ''' UpgradeDB writes the levels it started from and reached into these; they start as "", so a
    ''' run that reaches no level leaves mstrFinal empty.
    ''' </summary>
    Private mstrInitial As String = "", mstrFinal As String = ""

    Public Sub New()
        ' Runs before every test, because each test gets its own instance, so the definition is in
        ' place before InitAt or any form uses it.
        SetUpGlobals(mzCimeraDb)
    End Sub

    ''' <summary>CimeraDbo emptied and initialised at the level; an accessor on it as the definition's update login.</summary>
    Private Function InitAt(ByVal rstrLevel As String) As DBAccessor
        ' Emptied first because one test may call InitAt several times, at different levels, on
        ' the same database.
        CleanDatabase()
        Dim lzAccessor As New DBAccessor(mzCimeraDb.MainDb, DBAccessor.ConnectionMode.User)
        Dim lzSchema As DBSchema = Nothing
        Dim lzErr As New ErrorInfo
        ' Only a LoadSchema code up to 4 goes on to InitialiseDatabase; a higher code, such as the
        ' 8 a missing schema file gives, skips it and reaches the assert with the load's messages.
        Dim lintRC As Integer = DBSchema.LoadSchema(gstrSchemaPath, New SchemaLevel(rstrLevel), lzSchema, lzErr)
        If lintRC <= 4 Then lintRC = New DBAdministrator(lzAccessor).InitialiseDatabase(lzSchema, New SchemaLevel(rstrLevel), lzErr)
        Assert.True(lintRC = 0, Messages(lzErr))
        Return lzAccessor
    End Function

    ''' <summary>One UpgradeDB call, keeping the levels and the errors in the fields; the accessor is then closed.</summary>
    Private Function Upgrade(ByVal rzAccessor As DBAccessor) As Integer
        ' Assigning to the function name makes UpgradeDB's code the result; the accessor is passed
        ' on to UpgradeDB unchanged.
        Upgrade = SchemaUpgrader.UpgradeDB(rzAccessor, mstrInitial, mstrFinal, mzErr)
        ' Disconnect errors go to a throwaway ErrorInfo so that mzErr holds only the upgrade's own
        ' errors, which several tests check with Single.
        rzAccessor.Disconnect(New ErrorInfo)
    End Function

    Private Shared Function Messages(ByVal rzErr As ErrorInfo) As String
        ' Each error becomes "ID text diagnostics", joined by "; ", for use as an assert's failure
        ' message.
        Return String.Join("; ", rzErr.Errors.Select(Function(e) e.MessageID & " " & e.MessageText & " " & e.Diagnostics))
    End Function

    ''' <summary>
    ''' Names and values alternate: ("CIID","CI:1","CIName","A") gives two parameters, CIID = CI:1
    ''' and CIName = A, both sent as DbType.String whatever the value's type.
    ''' </summary>
    Private Shared Sub Insert(ByVal rzAccessor As DBAccessor, ByVal rstrTable As String, ByVal ParamArray rzNamesAndValues() As Object)
        Dim lzParms As New DBRequestParmList
        For lintIndex As Integer = 0 To rzNamesAndValues.Length - 1 Step 2
            lzParms.Add(CStr(rzNamesAndValues(lintIndex)), DbType.String, rzNamesAndValues(lintIndex + 1))
        Next
        Dim lzErr As New ErrorInfo
        Assert.True(rzAccessor.ExecuteRequest(New DBRequest_INSERT(rzAccessor.DbInfo, rstrTable, lzParms), False, "test", lzErr) = 0, Messages(lzErr))
    End Sub

    ''' <summary>A 9.0.0 item type as stored in MTD, with one CI field and no rule for it.</summary>
    Private Shared Function TypeXml(ByVal rstrID As String, ByVal rblnCreatable As Boolean, ByVal ParamArray rstrParents() As String) As String
        ' Substring(4) drops the four-character prefix, so "TYP:PLAIN" is named "PLAIN"; the
        ' Boolean concatenates as "True" or "False"; each parent becomes one Key element. The life
        ' cycle is written lower-case and CIFieldRules empty, the two things reading the type is
        ' seen to change.
        Return "<ItemType><ObjID>" & rstrID & "</ObjID><ParentObjIDs>" & String.Concat(rstrParents.Select(Function(p) "<Key>" & p & "</Key>")) _
            & "</ParentObjIDs><Name>" & rstrID.Substring(4) & "</Name><Desc>d</Desc><LifeCycleObjID>lcy:a</LifeCycleObjID><IsCreatable>" & rblnCreatable _
            & "</IsCreatable><IsVersionable>True</IsVersionable><IsFile>False</IsFile><IsChangeAgent>False</IsChangeAgent><IsListAllowed>True</IsListAllowed>" _
            & "<CIFields><FieldDef><ObjID>FLD:TNAME</ObjID><Name>Name</Name></FieldDef></CIFields><CIFieldRules /><CIDisplayItems /><CISections />" _
            & "<CIVFields /><CIVFieldRules /><CIVDisplayItems /><CIVSections /><AutoGenPrefix>P</AutoGenPrefix><ReasonRules /><ReasonTypeObjIDs />" _
            & "<CIObjSpecFormat /><CIVObjSpecFormat /><Thresholds><Warn>5</Warn></Thresholds><CISortFields>name</CISortFields><CIVSortFields />" _
            & "<Uniqueness>0</Uniqueness><CacheUpdateLevel>3</CacheUpdateLevel></ItemType>"
    End Function

    ''' <summary>
    ''' Used both as input for Status_8_0_1 and, read back from MTD, to show that the step to 9.1.0
    ''' leaves status rows untouched.
    ''' </summary>
    Private Const StatusXml As String = "<Status><ObjID>STA:DONE</ObjID><Name>Done</Name><Desc>Finished</Desc><Static>False</Static>" _
        & "<Workflow>True</Workflow><Change>False</Change><Final>True</Final><CacheUpdateLevel>2</CacheUpdateLevel></Status>"

    ''' <summary>The steps run on until the stand-in refuses the ALTER COLUMN of the step from 7.0.0.</summary>
    <Fact>
    Public Sub UpgradeDBStepsOnAndKeepsEachLevelReached()
        Dim lzAccessor As DBAccessor = InitAt("5.1.0")
        ' The field is stored lower-case here; the FLR assert after the upgrade finds it
        ' upper-cased, so a step on the way from 5.1.0 rewrites it.
        Execute(lzAccessor, "INSERT INTO FLR (FLRObjID,FLRField,FLRSeqNo) VALUES ('CI:1','fld:tname',1)")

        Assert.True(Upgrade(lzAccessor) > 4)

        ' 7.0.0 is the last level reached before the step from 7.0.0 failed, and it is also what
        ' SYS holds afterwards.
        Assert.Equal({"5.1.0", "7.0.0"}, {mstrInitial, mstrFinal})
        Assert.Equal("DBA006E", mzErr.Errors.Single.MessageID)
        Assert.Equal({"7.0.0"}, Rows("SELECT SYSDBSchema FROM SYS"))
        Assert.Equal({"FLD:TNAME"}, Rows("SELECT FLRField FROM FLR"))
    End Sub

    <Fact>
    Public Sub UpgradeFromTheMainWindowShowsBothLevels()
        ' Only the level is needed; the form opens its own connections, so the accessor is closed
        ' straight away.
        InitAt("9.0.0").Disconnect(New ErrorInfo)
        Using lzForm As New Form_Databases, lzDriver As New UiDriver
            lzForm.Show()
            ' Steps run in the order they are queued: first the login window is confirmed, then
            ' the error display's text goes into Shown(0).
            lzDriver.Answer(Of Form_GetAdminUserPass)(Sub(f) f.cmdOK.PerformClick()).AcceptErrorDisplay()
            ClickMenu(lzForm, "Upgrade", "UPG")

            ' Fails if either queued window never appeared or if its action threw.
            lzDriver.Verify()
            Assert.StartsWith("CSU017I Database upgrade of 'UPG' from Schema Level 9.0.0 to 9.1.0 completed successfully.", lzDriver.Shown(0))
            Assert.Equal("Stopped 9.1.0", Row(lzForm, "UPG"))

            ' A 4.0.0 upgrade cancelled at its prompt shows the cancellation before CSU017.
            InitAt("4.0.0").Disconnect(New ErrorInfo)
            ' Reloads the list so that it shows the database as now initialised at 4.0.0.
            lzForm.RefreshList()
            ' Three windows in turn: the login, the message box answered "No" (its text goes into
            ' Shown(1)), then the error display (Shown(2)).
            lzDriver.Answer(Of Form_GetAdminUserPass)(Sub(f) f.cmdOK.PerformClick()).AnswerMessageBox("No").AcceptErrorDisplay()
            ClickMenu(lzForm, "Upgrade", "UPG")

            lzDriver.Verify()
            ' The cancelled run ends at the level it started from, so the message reads 4.0.0 to
            ' 4.0.0.
            Assert.Matches("(?s)^CSU020I Upgrade cancelled.*CSU017I Database upgrade of 'UPG' from Schema Level 4.0.0 to 4.0.0 ", lzDriver.Shown(2))
        End Using
    End Sub

    <Fact>
    Public Sub AStepTheDatabaseRefusesFailsWithTheDriversError()
        Dim lzAccessor As DBAccessor = InitAt("7.0.0")

        Assert.True(Upgrade(lzAccessor) > 4)
        ' Starting at 7.0.0, the failing step is the first one, so no level is reached and
        ' mstrFinal keeps its initial "".
        Assert.Equal("", mstrFinal)
        Dim lzError As CimeraError = mzErr.Errors.Single
        Assert.Equal("DBA006E", lzError.MessageID)
        ' The diagnostics carry the statement the database refused.
        Assert.Contains("ALTER TABLE CimeraDbo.FLR ALTER COLUMN FLRInteger BIGINT NULL", lzError.Diagnostics)
        Assert.Equal({"7.0.0"}, Rows("SELECT SYSDBSchema FROM SYS"))

        ' Rebuilt at 7.0.0 before the same upgrade is run from the main window.
        InitAt("7.0.0").Disconnect(New ErrorInfo)
        Using lzForm As New Form_Databases, lzDriver As New UiDriver
            lzForm.Show()
            lzDriver.Answer(Of Form_GetAdminUserPass)(Sub(f) f.cmdOK.PerformClick()).AcceptErrorDisplay()
            ClickMenu(lzForm, "Upgrade", "UPG")

            lzDriver.Verify()
            ' The driver's error and the final CSU019E appear together in one error display.
            Assert.Matches("(?s)^DBA006E .*ALTER COLUMN.*CSU019E Database schema update failed", lzDriver.Shown(0))
        End Using
    End Sub

    <Fact>
    Public Sub AnAccessDatabaseAt801IsRefused()
        InitAt("8.0.1").Disconnect(New ErrorInfo)
        ' Uses the main database's connection string with the update login appended, but declares
        ' the system as Access; an upgrade of such a definition at 8.0.1 is refused before any
        ' change.
        Dim lzAccessInfo As New DbInfo("CimeraDbo", DbInfo.DBSystemType.Access, DbInfo.DBConnectionType.ODBC, False,
                                       mzCimeraDb.MainDb.ConnectionString & "UID=cimera_update;PWD=UpdatePass1;", "", "", "", "", "", "", "")
        Dim lzAccessor As New DBAccessor(lzAccessInfo, DBAccessor.ConnectionMode.User)

        ' Refused with code 8 and CSU034E, and SYS keeps 8.0.1.
        Assert.Equal(8, Upgrade(lzAccessor))
        Assert.Equal("CSU034E", mzErr.Errors.Single.MessageID)
        Assert.Equal({"8.0.1"}, Rows("SELECT SYSDBSchema FROM SYS"))
    End Sub

    <Fact>
    Public Sub A400UpgradeCancelledAtItsPromptAsksOnce()
        Dim lzAccessor As DBAccessor = InitAt("4.0.0")
        Using lzDriver As New UiDriver
            ' Two answers are queued, but Shown.Single requires that only one box came; Verify is
            ' not called, so the unused step does not fail the test.
            lzDriver.AnswerMessageBox("No").AnswerMessageBox("No")
            ' Declining at the prompt is not an error: the code is 0.
            Assert.Equal(0, Upgrade(lzAccessor))
            Assert.StartsWith("For the upgrade from 4 to 5-0.0 to work", lzDriver.Shown.Single)
        End Using
        Assert.Equal({"4.0.0", "4.0.0"}, {mstrInitial, mstrFinal})
        ' Rows joins columns with "|", so this is level 4.0.0 with SYSStatus 0.
        Assert.Equal({"4.0.0|0"}, Rows("SELECT SYSDBSchema,SYSStatus FROM SYS"))
    End Sub

    ''' <summary>
    ''' The common signature of the upgrade classes' Upgrade functions, so that they can be held in
    ''' one dictionary and called alike.
    ''' </summary>
    Private Delegate Function UpgradeStep(ByVal rzDBAdmin As DBAdministrator, ByVal rzInitialSchemaLevel As SchemaLevel, ByVal rzTargetSchemaLevel As SchemaLevel,
                                          ByRef rblnIndexesDeleted As Boolean, ByRef rzSchemaLevel As SchemaLevel, ByVal rzErr As ErrorInfo) As Integer

    ''' <summary>
    ''' Each step whose DDL the stand-in takes (4.0.0 asks first; 7.0.0 and 8.0.1 alter columns),
    ''' run alone, leaves the columns and indexes of a database initialised at the level it reached.
    ''' </summary>
    <Fact>
    Public Sub EachStepLeavesTheTablesOfTheNextLevel()
        ' Each key is the level its step starts from; the database is initialised at that level
        ' before the step runs.
        Dim lzSteps As New Dictionary(Of String, UpgradeStep) From {
            {"5.0.0", AddressOf Upgrade5_0_0to5_1_0.Upgrade}, {"5.1.0", AddressOf Upgrade5_1_0to5_1_1.Upgrade}, {"5.1.1", AddressOf Upgrade5_1_1to5_2_0.Upgrade},
            {"5.2.0", AddressOf Upgrade5_2_0to6_0_0.Upgrade}, {"6.0.0", AddressOf upgrade6_0_0to7_0_0.Upgrade}, {"8.0.0", AddressOf upgrade8_0_0to8_0_1.Upgrade},
            {"9.0.0", AddressOf upgrade9_0_0to9_1_0.Upgrade}}
        For Each lzStep As KeyValuePair(Of String, UpgradeStep) In lzSteps
            Dim lzAccessor As DBAccessor = InitAt(lzStep.Key)
            ' The same level goes in as initial, target and reached level; the step writes the
            ' level it reached back through the ByRef argument, so afterwards lzLevel is, for
            ' example, 5.1.0 for the step keyed 5.0.0.
            Dim lzLevel As New SchemaLevel(lzStep.Key), lblnIndexesDeleted As Boolean
            Assert.True(lzStep.Value(New DBAdministrator(lzAccessor), lzLevel, lzLevel, lblnIndexesDeleted, lzLevel, mzErr) = 0, lzStep.Key & ": " & Messages(mzErr))
            lzAccessor.Disconnect(New ErrorInfo)
            ' The shape after the step, taken before the database is rebuilt.
            Dim lzReached As List(Of String) = Shape()

            ' A database built directly at the reached level is the reference the step's result
            ' must match.
            InitAt(lzLevel.ToString).Disconnect(New ErrorInfo)
            Assert.Equal(Shape(), lzReached)
        Next
    End Sub

    Private Shared Function Shape() As List(Of String)
        ' Columns ordered by table and position, then index columns by table, index and position,
        ' so the two lists compare row by row.
        Dim lzShape As List(Of String) = Rows("SELECT TABLE_NAME,COLUMN_NAME,ORDINAL_POSITION,COLUMN_TYPE,IS_NULLABLE FROM information_schema.COLUMNS WHERE TABLE_SCHEMA='CimeraDbo' ORDER BY 1,3")
        lzShape.AddRange(Rows("SELECT TABLE_NAME,INDEX_NAME,SEQ_IN_INDEX,COLUMN_NAME,NON_UNIQUE FROM information_schema.STATISTICS WHERE TABLE_SCHEMA='CimeraDbo' ORDER BY 1,2,3"))
        Return lzShape
    End Function

    <Fact>
    Public Sub OldItemTypesAndStatusesWrittenAsXMLReadBackTheSame()
        Dim lzSerializer As New CimeraXMLSerializer
        ' The input lacks a field rule and has a lower-case life cycle; the string written after
        ' reading is the reference for the round trip.
        Dim lstrType As String = New ItemType_9_0_0(New XMLSerializedObject(TypeXml("TYP:A", True, "TYP:$ROOT", "TYP:B"))).XMLSerializeObject(lzSerializer).OuterXml
        Assert.Equal(lstrType, New ItemType_9_0_0(New XMLSerializedObject(lstrType)).XMLSerializeObject(lzSerializer).OuterXml)
        ' Reading adds the rule its field lacked and upper-cases the life cycle.
        Assert.Contains("<CIFieldRules><FieldRule><FieldObjID>FLD:TNAME</FieldObjID></FieldRule></CIFieldRules>", lstrType)
        Assert.Contains("<LifeCycleObjID>LCY:A</LifeCycleObjID>", lstrType)

        Dim lstrStatus As String = New Status_8_0_1(New XMLSerializedObject(StatusXml)).XMLSerializeObject(lzSerializer).OuterXml
        ' Written back, the root element is Status_8_0_1 rather than Status; the rest is
        ' unchanged.
        Assert.Equal(StatusXml.Replace("<Status>", "<Status_8_0_1>").Replace("</Status>", "</Status_8_0_1>"), lstrStatus)
        Assert.Equal(lstrStatus, New Status_8_0_1(New XMLSerializedObject(lstrStatus)).XMLSerializeObject(lzSerializer).OuterXml)
    End Sub

    <Fact>
    Public Sub TheStepTo910TurnsTypesIntoCategoriesTypesAndClassesInPlace()
        Dim lzAccessor As DBAccessor = InitAt("9.0.0")
        ' No parents, not creatable: expected to become a category.
        Insert(lzAccessor, "MTD", "MTDObjID", "TYP:$ROOT", "MTDData", TypeXml("TYP:$ROOT", False))
        ' Creatable and without parents: a type.
        Insert(lzAccessor, "MTD", "MTDObjID", "TYP:PLAIN", "MTDData", TypeXml("TYP:PLAIN", True))
        ' Creatable with TYP:$ROOT as parent: a class whose container is TYP:$ROOT.
        Insert(lzAccessor, "MTD", "MTDObjID", "TYP:CLS", "MTDData", TypeXml("TYP:CLS", True, "TYP:$ROOT"))
        ' Not creatable with two parents: a category whose container is the class TYP:CLS and
        ' whose supplemental parent is TYP:PLAIN.
        Insert(lzAccessor, "MTD", "MTDObjID", "TYP:CAT", "MTDData", TypeXml("TYP:CAT", False, "TYP:PLAIN", "TYP:CLS"))
        ' Creatable whose only parent is a type: a type with no container and TYP:PLAIN as
        ' supplemental parent.
        Insert(lzAccessor, "MTD", "MTDObjID", "TYP:ORPH", "MTDData", TypeXml("TYP:ORPH", True, "TYP:PLAIN"))
        Insert(lzAccessor, "MTD", "MTDObjID", "STA:DONE", "MTDData", StatusXml)

        ' Starting at 9.0.0, the step to 9.1.0 is the only one that runs.
        Assert.True(Upgrade(lzAccessor) = 0, Messages(mzErr))

        Assert.Equal("9.1.0", mstrFinal)
        ' Category 0, Type 1, Class 2; then the container and the supplemental parents.
        Dim lzTypes As New List(Of String)
        ' Each row is "ID|XML"; the XML is everything after the first "|".
        For Each lstrRow As String In Rows("SELECT MTDObjID,MTDData FROM MTD WHERE MTDObjID LIKE 'TYP:%' ORDER BY MTDObjID")
            Dim lzXml As New XMLSerializedObject(lstrRow.Substring(lstrRow.IndexOf("|"c) + 1))
            ' The ObjID inside the XML still equals the row's key, so each type is rewritten under
            ' its own row.
            Assert.Equal(lstrRow.Substring(0, lstrRow.IndexOf("|"c)), lzXml.GetValue("ObjID"))
            ' An empty container leaves two spaces between category and supplemental parents, as
            ' in "TYP:ORPH 1  TYP:PLAIN".
            lzTypes.Add(String.Join(" ", {lzXml.GetValue("ObjID"), lzXml.GetValue("Category"), lzXml.GetValue("ContainerObjID")}.Concat(New KeyList(lzXml.GetSerializedObject("SupplementalObjIDs")))))
        Next
        Assert.Equal({"TYP:$ROOT 0 ", "TYP:CAT 0 TYP:CLS TYP:PLAIN", "TYP:CLS 2 TYP:$ROOT", "TYP:ORPH 1  TYP:PLAIN", "TYP:PLAIN 1 "}, lzTypes)
        Assert.Equal({StatusXml}, Rows("SELECT MTDData FROM MTD WHERE MTDObjID='STA:DONE'"))
    End Sub

    ''' <summary>The user data of an item with an ATTACH field holding one attachment, and a text field.</summary>
    Private Shared Function UserData(ByVal rstrKey As String, ByVal rstrPath As String, ByVal rstrName As String) As String
        ' The ATTACH field holds a serialized FileAttachmentCollection with one entry made of key,
        ' path and name.
        Dim lzFields As New FieldDataCollection From {
            New FieldData("FLD:TNOTE", "note"),
            New FieldData("FLD:AFILES", New FileAttachmentCollection(New SerializedData({New SerializedData(rstrKey, rstrPath, rstrName).ToString})).SerializeData.ToString)}
        Return lzFields.SerializeUserFields
    End Function

    <Fact>
    Public Sub TheStepTo510RenamesAttachmentFilesAndTheirKeys()
        Dim lzAccessor As DBAccessor = InitAt("5.0.0")
        ' The stored file of key FIL:1234 is named after the key's number with the extension ilm.
        File.WriteAllText(Path.Combine(mzCimeraDb.ItemLibrary, "1234.ilm"), "plan")
        ' Key FIL:1234 with path /docs/plan.doc is expected to become "FIL:1234 plan.doc", and the
        ' file 1234.ilm to become "1234 plan.doc".
        Insert(lzAccessor, "CI", "CIID", "CI:1", "CIName", "A", "CIOwner", "U", "CIType", "TYP:A", "CIUserData", UserData("FIL:1234", "/docs/plan.doc", "plan"))
        Insert(lzAccessor, "CI", "CIID", "CI:2", "CIName", "B", "CIOwner", "U", "CIType", "TYP:A")
        ' The path is empty, so the name notes.txt gives the new key "FIL:5678 notes.txt"; no file
        ' 5678.ilm exists.
        Insert(lzAccessor, "CIV", "CIObjID", "CIV:1", "CIVCIID", "CI:1", "CIVersionName", "1", "CIStatus", "STA:DONE", "CIVersionUserData", UserData("FIL:5678", "", "notes.txt"))

        ' The code is not checked: the chain goes on past 5.1.0 and stops at the step from 7.0.0,
        ' which is why the final level is 7.0.0.
        Upgrade(lzAccessor)

        Assert.True(mstrFinal = "7.0.0", Messages(mzErr))
        ' Only the renamed file matches "1234*"; 1234.ilm is gone.
        Assert.Equal({"1234 plan.doc"}, Directory.GetFiles(mzCimeraDb.ItemLibrary, "1234*").Select(Function(f) Path.GetFileName(f)))
        ' The key is rewritten though 5678.ilm is missing; an item without user data is left alone.
        Assert.Equal({"CI:1|" & UserData("FIL:1234 plan.doc", "/docs/plan.doc", "plan"), "CI:2|"}, Rows("SELECT CIID,CIUserData FROM CI ORDER BY CIID"))
        ' The version row's key is rewritten by the same rule as the item's.
        Assert.Equal({UserData("FIL:5678 notes.txt", "", "notes.txt")}, Rows("SELECT CIVersionUserData FROM CIV"))
    End Sub

    <Fact>
    Public Sub AFailingStepTo510ReportsItsError()
        Dim lzAccessor As DBAccessor = InitAt("5.0.0")
        ' An attachment that holds its key only.
        Insert(lzAccessor, "CI", "CIID", "CI:1", "CIName", "A", "CIOwner", "U", "CIType", "TYP:A", "CIUserData", New SerializedData("FLD:AFILES", "FIL:1234").ToString)

        Assert.True(Upgrade(lzAccessor) > 4)
        ' Among the errors, CSU001C carries the exception the step hit in its diagnostics.
        Assert.Contains("IndexOutOfRangeException", mzErr.Errors.Single(Function(e) e.MessageID = "CSU001C").Diagnostics)
    End Sub

End Class
