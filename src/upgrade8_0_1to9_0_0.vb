' Upgrades a database schema from level 8.0.1 to 9.0.0 through one long sequence of administrator
' calls. It adds columns and indexes on CI and ACR, and builds a new STA table filled from status
' records kept as XML in MTD. It then creates two join views over CI and CIV, back-fills
' object-spec text, drops OBJ and rebuilds one index. Every step's integer status is checked at
' once, and a value above 4 ends the upgrade with that value while earlier steps stay applied.
' Order matters: CISVIEW must exist before it is queried for CI specs, and STA before rows are
' inserted into it.
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.Common

Public Class upgrade8_0_1to9_0_0

	''' <summary>
	''' Returns 0 on success, the first status above 4 from any step, or what rzErr.AddError returns
	''' after an exception. rzInitialSchemaLevel, rzTargetSchemaLevel and rblnIndexesDeleted are
	''' neither read nor set here, and rzSchemaLevel is set only on success.
	''' </summary>
	Public Shared Function Upgrade(ByVal rzDBAdmin As DBAdministrator, ByVal rzInitialSchemaLevel As SchemaLevel, ByVal rzTargetSchemaLevel As SchemaLevel, ByRef rblnIndexesDeleted As Boolean, ByRef rzSchemaLevel As SchemaLevel, ByVal rzErr As ErrorInfo) As Integer

		Dim status As Integer
		' One reader variable is shared by all three queries, so the Finally block can close
		' whichever reader is still open when an exception escapes.
		Dim rdr As System.Data.IDataReader = Nothing
		Try

			' Set on the shared accessor, so the ten-minute limit applies to every query and
			' command that follows.
			rzDBAdmin.DBAccessor.CommandTimeoutSecs = 600 ' If this proc takes more than 10 minutes all is lost
			'---------------------------------------------------------------------------------------------
			' Task 1456 Add the object spec column to the ACR table so that Object Name, Type, CI Type and Status can be stored
			'----------------
			status = rzDBAdmin.CreateColumn("ACR", New DBColumn("ACRCIObjSpec", DBDataType.DB_String, False, 255), rzErr)
			' Statuses 0 through 4 are let through and the upgrade carries on; anything larger
			' stops it. Every later step uses the same rule.
			If status > 4 Then
				Return status
			End If

			' Add CIParent to the Object Manifest table
			status = rzDBAdmin.CreateColumn("CI", New DBColumn("CIParent", DBDataType.DB_String, True, 50), rzErr)
			If status > 4 Then
				Return status
			End If

			' create an index on CI parent
			Dim rzCIParentTableIndex As New DBIndex("CIParent", False, False, False)
			rzCIParentTableIndex.Columns.Add(New DBIndexColumn("CIParent", True))
			status = rzDBAdmin.CreateIndex("CI", rzCIParentTableIndex, rzErr)
			If status > 4 Then
				Return status
			End If

			' Change Owner to nullable as we don't need it
			Dim rzNewCIOwnerColumn = New DBColumn("CIOwner", DBDataType.DB_String, True, 50)

			status = rzDBAdmin.AlterColumn("CI", rzNewCIOwnerColumn, False, True, rzErr)
			If status > 4 Then
				Return status
			End If

			' Create the new CI Index - Task 1379
			Dim rzNewCITableIndex As New DBIndex("CIObjSpec", False, False, False)
			' Key order is CIID, CIBucket, CIType, then CIObjSpec, the column back-filled further
			' down.
			rzNewCITableIndex.Columns.Add(New DBIndexColumn("CIID", True))
			rzNewCITableIndex.Columns.Add(New DBIndexColumn("CIBucket", True))
			rzNewCITableIndex.Columns.Add(New DBIndexColumn("CIType", True))
			rzNewCITableIndex.Columns.Add(New DBIndexColumn("CIObjSpec", True))
			status = rzDBAdmin.CreateIndex("CI", rzNewCITableIndex, rzErr)
			If status > 4 Then
				Return status
			End If

			' Create the Status table - Task 1605


			Dim rzNewSTATable As New DBTable("STA")
			rzNewSTATable.Columns.Add(New DBColumn("STAID", DBDataType.DB_String, False, 50))
			rzNewSTATable.Columns.Add(New DBColumn("STAWorkflow", DBDataType.DB_Boolean, False))
			rzNewSTATable.Columns.Add(New DBColumn("STAFinal", DBDataType.DB_Boolean, False))
			'Status_ID index
			With rzNewSTATable.Indexes.Add(New DBIndex("STAPK", True, True, True))
				.Columns.Add(New DBIndexColumn("STAID", True))
			End With
			status = rzDBAdmin.CreateTable(rzNewSTATable, rzErr)

			If status > 4 Then
				Return status
			End If

			' Create the new Views - Task 1604 and Create the new OBJVIEW with the restructured columns - Task 1606, and migrate the statuses - Task 1553

			Dim rzStatus_8_0_1s As List(Of Status_8_0_1) = New List(Of Status_8_0_1)()


			' Get the existing Statuses from the database
			Dim strSQLQuery = "SELECT MTDDATA FROM MTD WHERE mtdobjid like 'STA:%'"

			' Picks MTD rows whose object ID starts with "STA:"; each MTDDATA value holds the XML
			' of one old status. The reader is drained into a list and closed before any insert
			' runs.
			status = rzDBAdmin.DBAccessor.ExecuteQuery(strSQLQuery, rdr, False, "", rzErr)
			If status > 4 Then
				Return status
			End If

			Do While rdr.Read

				' The Status_8_0_1 constructor parses the XML; a value it cannot convert throws
				' and ends up in the Catch.
				rzStatus_8_0_1s.Add(New Status_8_0_1(New XMLSerializedObject(rdr.GetString(0))))

			Loop

			rdr.Close()

			' Write new Status records - Task 1504
			For Each rzStatus_8_0_1 In rzStatus_8_0_1s
				' One insert per old status, with single quotes in the ID doubled and both flags
				' written as integers through CBoolToInt. If MTD holds no status rows, STA stays
				' empty.
				status = rzDBAdmin.DBAccessor.ExecuteCommand("INSERT INTO STA (STAID,STAFinal,STAWorkflow) VALUES('" & Replace(rzStatus_8_0_1.ObjectID, "'", "''") & "'," & GeneralCimeraFunctions.CBoolToInt(rzStatus_8_0_1.IsFinal) & "," & GeneralCimeraFunctions.CBoolToInt(rzStatus_8_0_1.IsWorkFlow) & ")", False, "", rzErr)
				If status > 4 Then
					Return status
				End If

			Next

			' Create the CISVIEW - 1604
			Dim rzNewCISViewColumns As New DBViewColumnList

			' CISVIEW combines CI columns with CIV columns, giving one row per joined pair.
			rzNewCISViewColumns.Add(New DBViewColumn("CIID"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIUID"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIBucket"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIName"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIDescription"))
			rzNewCISViewColumns.Add(New DBViewColumn("CISerial"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIVariant"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIOwner"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIType"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIObjSpec"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIData"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIUserData"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIUpdated"))
			rzNewCISViewColumns.Add(New DBViewColumn("CICreated"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIParent"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIObjID"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIObjType"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIVCIID"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIVersionName"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIVersionDescription"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIStatus"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIAssignee"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIFile"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIVObjSpec"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIVersionData"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIVersionUserData"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIVersionUpdated"))
			rzNewCISViewColumns.Add(New DBViewColumn("CIVersionCreated"))

			' Being an inner join, a CI row without any CIV row does not appear in the view.
			Dim rzNewCISView As New DBView("CISVIEW", rzNewCISViewColumns, "CI INNER JOIN CIV ON CI.CIID = CIV.CIVCIID")

			status = rzDBAdmin.CreateView(rzNewCISView, rzErr)
			If status > 4 Then
				Return status
			End If

			' Task 1606 and Task 1553 - Create the new OBJVIEW with the restructured columns
			Dim rzNewOBJViewColumns As New DBViewColumnList

			' Each pair maps a source column to a renamed view column, e.g. CIObjID is exposed as
			' OBJID, so the view offers OBJ-prefixed names.
			rzNewOBJViewColumns.Add(New DBViewColumn("CIObjID", "OBJID"))
			rzNewOBJViewColumns.Add(New DBViewColumn("CIStatus", "OBJStatus"))
			rzNewOBJViewColumns.Add(New DBViewColumn("CIObjType", "OBJType"))
			rzNewOBJViewColumns.Add(New DBViewColumn("CIType", "OBJCIType"))
			rzNewOBJViewColumns.Add(New DBViewColumn("CIBucket", "OBJBucket"))
			rzNewOBJViewColumns.Add(New DBViewColumn("CIObjSpec", "OBJCIObjSpec"))
			rzNewOBJViewColumns.Add(New DBViewColumn("CIVObjSpec", "OBJCIVObjSpec"))

			Dim rzNewOBJView As New DBView("OBJVIEW", rzNewOBJViewColumns, "CI INNER JOIN CIV ON CI.CIID = CIV.CIVCIID")

			status = rzDBAdmin.CreateView(rzNewOBJView, rzErr)
			If status > 4 Then
				Return status
			End If

			' Populate the new CISVIEW
			' Update the CIOBJSPEC based on the CI header or works details - Task 1461

			Dim rzSimpleObjectSpecs As New SimpleObjectSpecs
			' Gather the Ci details

			strSQLQuery = "SELECT CIOBJID,CITYPE,CIDATA,CISTATUS FROM CISVIEW WHERE CIOBJSPEC IS NULL AND NOT CIOBJID LIKE 'CIV:%'"

			rdr = Nothing
			' Only rows with no object spec and an ID not starting with "CIV:" are picked; read
			' through CISVIEW, one CI can yield a row for each joined CIV row.
			status = rzDBAdmin.DBAccessor.ExecuteQuery(strSQLQuery, rdr, False, "", rzErr)
			If status > 4 Then
				Return status
			End If

			Do While rdr.Read


				Dim strObjectID = rdr.GetString(0)
				Dim strObjectName = ""
				Dim strCIType = rdr.GetString(1)
				Dim rzCIData As New SerializedData(rdr.GetString(2))
				' SerializedData values are read by position: 0 is the description, 1 the serial,
				' 2 the variant.
				Dim strCIDescription = rzCIData.Values(0)
				Dim strCISerial = rzCIData.Values(1)
				Dim strCIVariant = rzCIData.Values(2)

				' Example: type "PCB", description "Board", serial "S1" and empty variant give
				' "[^PCB^] Board~S1"; for an ID starting "CI:" with status "Live" the result is
				' "[^PCB^] Board~S1 (^Live^)". An empty serial or variant leaves out its ~ or #
				' part.
				strObjectName = "[^" & strCIType & "^] " & strCIDescription
				If strCISerial <> "" Then
					strObjectName = strObjectName & "~" & strCISerial
				End If
				If strCIVariant <> "" Then
					strObjectName = strObjectName & "#" & strCIVariant
				End If

				If strObjectID.StartsWith("CI:") Then
					Dim strStatus = rdr.GetString(3)
					strObjectName = strObjectName & " (^" & strStatus & "^)"
				End If

				' Specs are collected first and written only after the reader is closed.
				rzSimpleObjectSpecs.Add(New SimpleObjectSpec(strObjectID, strObjectName))
			Loop
			rdr.Close()
			' Update CI for each ObjectID

			For Each rzObjectSpec As SimpleObjectSpec In rzSimpleObjectSpecs
				' One update per collected spec, with quotes doubled in both spec and ID; an ID
				' collected more than once just writes the same text again.
				status = rzDBAdmin.DBAccessor.ExecuteCommand("UPDATE CI SET CIOBJSPEC='" & Replace(rzObjectSpec.ObjectSpec, "'", "''") & "' WHERE CIID='" & Replace(rzObjectSpec.ObjectID, "'", "''") & "'", False, "", rzErr)
				If status > 4 Then
					Return status
				End If
			Next

			' Gather the CI Version details

			rzSimpleObjectSpecs = New SimpleObjectSpecs

			' Second pass, for version rows: read straight from CIV, keeping those with no
			' CIVOBJSPEC and an ID starting "CIV:".
			strSQLQuery = "SELECT CIOBJID,CIVERSIONDATA,CISTATUS FROM CIV WHERE CIVOBJSPEC IS NULL AND CIOBJID LIKE 'CIV:%'"

			status = rzDBAdmin.DBAccessor.ExecuteQuery(strSQLQuery, rdr, False, "", rzErr)
			If status > 4 Then
				Return status
			End If

			Do While rdr.Read

				Dim strObjectID = rdr.GetString(0)
				Dim rzCIVData As New SerializedData(rdr.GetString(1))
				Dim strCIVDescription = rzCIVData.Values(0)
				Dim strCIVStatus = rdr.GetString(2)
				' Example: description "Rev B" and status "Draft" give "Rev B (^Draft^)"; version
				' specs carry no type, serial or variant.
				Dim strObjectName = strCIVDescription & " (^" & strCIVStatus & "^)"
				rzSimpleObjectSpecs.Add(New SimpleObjectSpec(strObjectID, strObjectName))

			Loop
			rdr.Close()

			' Update CIV for each ObjectID
			For Each rzObjectSpec As SimpleObjectSpec In rzSimpleObjectSpecs
				status = rzDBAdmin.DBAccessor.ExecuteCommand("UPDATE CIV SET CIVOBJSPEC='" & Replace(rzObjectSpec.ObjectSpec, "'", "''") & "' WHERE CIOBJID='" & Replace(rzObjectSpec.ObjectID, "'", "''") & "'", False, "", rzErr)
				If status > 4 Then
					Return status
				End If
			Next

			' Task 1593 - drop the redundant OBJ table
			status = rzDBAdmin.DropTable("OBJ", rzErr)
			' OBJVIEW, created above, already exposes the OBJ-prefixed column names by the time
			' OBJ is dropped.
			If status > 4 Then
				Return status
			End If

			' Task 1686 - Index for item approval

			Dim rzNewCISpecIndex = New DBIndex("CISpec", False, False, False)
			With rzNewCISpecIndex
				.Columns.Add(New DBIndexColumn("CIType", True))
				.Columns.Add(New DBIndexColumn("CIName", True))
				.Columns.Add(New DBIndexColumn("CIVariant", True))
				.Columns.Add(New DBIndexColumn("CISerial", True))
			End With

			' Dropped and recreated from one definition, so CISpec ends up keyed on CIType,
			' CIName, CIVariant, CISerial in that order; a drop status of 4 or less lets the
			' rebuild go ahead.
			status = rzDBAdmin.DropIndex("CI", rzNewCISpecIndex, rzErr)
			If status > 4 Then
				Return status
			End If

			status = rzDBAdmin.CreateIndex("CI", rzNewCISpecIndex, rzErr)
			If status > 4 Then
				Return status
			End If

			' set the new schema leve
			rzSchemaLevel = New SchemaLevel("9.0.0")

			' Reached only after every step has passed its status check.
			Return 0
		Catch e As Exception
			' The exception is wrapped by CSU001 and added to rzErr; whatever AddError returns
			' becomes the method's result.
			Return rzErr.AddError(CimeraUtilError.CSU001(e))
		Finally
			' Closes a reader left open when an exception strikes mid-loop; on normal paths each
			' reader is already closed and IsClosed skips it.
			If rdr IsNot Nothing AndAlso Not rdr.IsClosed Then
				rdr.Close()
			End If
		End Try
	End Function


End Class

''' <summary>
''' Reads a status record in its 8.0.1 XML form; Upgrade uses only the constructor and the flag
''' fields. SerializeObject and the audit methods return Nothing and CacheValidation does nothing.
''' </summary>
Public Class Status_8_0_1
	Inherits CacheObject

	Public Const OBJECTID_PREFIX As String = "STA"

	Public Name As String
	Public Description As String
	Public IsStatic As Boolean
	Public IsWorkFlow As Boolean
	Public IsChange As Boolean
	Public IsFinal As Boolean
	Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject
		Return Nothing
	End Function


	Public Sub New(ByVal rzXMLSerializedObject As XMLSerializedObject)
		' ObjID and CacheUpdateLevel go to the base; Convert.ToInt32 throws on non-numeric level
		' text. Only Desc has a default, "", while the flags are parsed with CBool, which accepts
		' "True" and "False".
		MyBase.New(rzXMLSerializedObject.GetValue("ObjID"), Convert.ToInt32(rzXMLSerializedObject.GetValue("CacheUpdateLevel")))
		Name = rzXMLSerializedObject.GetValue("Name")
		Description = rzXMLSerializedObject.GetValue("Desc", "")
		IsStatic = CBool(rzXMLSerializedObject.GetValue("Static"))
		IsWorkFlow = CBool(rzXMLSerializedObject.GetValue("Workflow"))
		IsChange = CBool(rzXMLSerializedObject.GetValue("Change"))
		IsFinal = CBool(rzXMLSerializedObject.GetValue("Final"))
	End Sub

	Public Overrides Function XMLSerializeObject(ByVal rzXMLSerializer As ZalvaRen.Cimera.Common.CimeraXMLSerializer) As System.Xml.XmlNode
		' Writes the same element names the constructor reads, with flags and level as CStr text,
		' so XML written here can be read back by that constructor. GetType returns the runtime
		' type, so the element is named after this class.
		Return rzXMLSerializer.CreateObjectNode(MyBase.GetType().Name, Nothing, New System.Xml.XmlNode() {rzXMLSerializer.CreateNode("ObjID", mstrObjID), rzXMLSerializer.CreateNode("Name", Name), rzXMLSerializer.CreateNode("Desc", Description), rzXMLSerializer.CreateNode("Static", CStr(IsStatic)), rzXMLSerializer.CreateNode("Workflow", CStr(IsWorkFlow)), rzXMLSerializer.CreateNode("Change", CStr(IsChange)), rzXMLSerializer.CreateNode("Final", CStr(IsFinal)), rzXMLSerializer.CreateNode("CacheUpdateLevel", CStr(MyBase.CacheUpdateLevel))})
	End Function

	Public Overrides Function GetObjectIdPrefix() As String
		' Matches the part before the colon in the 'STA:%' filter that Upgrade applies to MTD.
		Return OBJECTID_PREFIX
	End Function

	Public Overrides Function CacheType() As String
		Return "Status"
	End Function

	Public Overrides Function CacheObjectName() As String
		Return Name
	End Function

	Public Overrides Function GetAuditDetailsForCreate(ByVal rzCache As ZalvaRen.Cimera.Common.CacheBase) As ZalvaRen.Cimera.Common.FieldActionsList
		Return Nothing
	End Function

	Public Overrides Function GetAuditDetailsForDelete(ByVal rzCache As ZalvaRen.Cimera.Common.CacheBase) As ZalvaRen.Cimera.Common.FieldActionsList
		Return Nothing
	End Function

	Public Overrides Function GetAuditDetailsForUpdate(ByVal rzCache As ZalvaRen.Cimera.Common.CacheBase, ByVal rzOriginalObject As ZalvaRen.Cimera.Common.CacheObject) As ZalvaRen.Cimera.Common.FieldActionsList
		Return Nothing
	End Function


	Public Overrides Sub CacheValidation(ByVal rzCache As ZalvaRen.Cimera.Common.CacheBase, ByVal rzCacheMsgs As ZalvaRen.Cimera.Common.CacheValidationMessages)

	End Sub
End Class
