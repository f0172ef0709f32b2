Public Class MetadataTests

    Private Shared ReadOnly S1 As String = ChrW(1), S2 As String = ChrW(2), S3 As String = ChrW(3)

    <Fact>
    Public Sub SerializedDataNestsThreeLevelsAndStoredTextReadsBackUnchanged()
        Dim lzInner As New SerializedData("c", "d")
        Dim lzMiddle As New SerializedData("b", lzInner.ToString)
        Dim lstrText = New SerializedData("a", lzMiddle.ToString, "").ToString
        Assert.Equal("a" & S1 & "b" & S2 & "c" & S3 & "d" & S1, lstrText)

        Dim lzRead As New SerializedData(lstrText)
        Assert.Equal({"a", lzMiddle.ToString, ""}, lzRead.Values)
        Assert.Equal({"c", "d"}, New SerializedData(New SerializedData(lzRead.Values(1)).Values(1)).Values)
        Assert.Equal(lstrText, lzRead.ToString)
        Assert.Empty(New SerializedData("").Values)
    End Sub

    <Fact>
    Public Sub SerializedObjectNestsListsAndCollectionsWithSeparatorsInTheirValues()
        Dim lzFields As New FieldDefCollection(New XMLSerializedObject("<CIFields><FieldDef><ObjID>FLD:T1</ObjID><Name>a|b\p\e</Name></FieldDef></CIFields>"))
        Dim lzKeys As New KeyList From {"TYP:A|1", "TYP:B\2"}
        Dim lzSO As New SerializedObject("Test", Nothing, {"x|y\z", 5, True, lzKeys, ItemType.CategoryType.Class, Nothing, lzFields})

        Dim lzRead As New SerializedObject(lzSO.ToString)
        Assert.Equal(lzSO.ToString, lzRead.ToString)
        Assert.Equal("x|y\z", lzRead.GetString(0))
        Assert.Equal("5", lzRead.GetString(1))
        Assert.Equal("True", lzRead.GetString(2))
        Assert.Equal(lzKeys, New KeyList(lzRead.GetSO(3)))
        Assert.Equal("2", lzRead.GetString(4))
        Assert.Equal("", lzRead.GetString(5))
        Assert.Equal("a|b\p\e", ReferenceResolver.ConvertToUserReadable("^FLD:T1^", New FieldDefCollection(lzRead.GetSO(6)), Nothing))
    End Sub

    <Fact>
    Public Sub UserFieldsReadBackWithOnlyTheChangedAttachmentKey()
        ' An ATTACH field with two attachments (the second without a path and with one value more)
        ' and a text field.
        Dim lstrAttachments = "FIL:1234" & S3 & "C:\docs\plan.doc" & S3 & "plan.doc" & S2 & "FIL:99" & S3 & S3 & "notes.txt" & S3 & "extra"
        Dim lstrStored = "FLD:A1" & S1 & lstrAttachments & S1 & "FLD:T2" & S1 & "hello"
        Dim lzUserFields As New FieldDataCollection
        lzUserFields.DeSerializeUserFields(lstrStored, ge_AccessLevel.ADMIN)
        Assert.Equal(lstrStored, lzUserFields.SerializeUserFields)

        Dim lzData = lzUserFields(0)
        Assert.Equal(FieldDef.FieldFormat.ATTACH, FieldDef.GetFieldFormat(lzData.FieldObjectID))
        Dim lzAttachments As New FileAttachmentCollection(New SerializedData(lzData.Value))
        Assert.Equal({"C:\docs\plan.doc", ""}, lzAttachments.Select(Function(a) a.FilePath))
        Assert.Equal({"plan.doc", "notes.txt"}, lzAttachments.Select(Function(a) a.Name))
        lzAttachments(0).ItemLibraryID = "FIL:1234 plan.doc"
        lzData.Value = lzAttachments.SerializeData.ToString

        Assert.Equal(lstrStored.Replace("FIL:1234", "FIL:1234 plan.doc"), lzUserFields.SerializeUserFields)
    End Sub

    <Fact>
    Public Sub ItemTypeWrittenAsXMLReadsBackUnchanged()
        Dim lzSupplementals As New KeyList From {"TYP:B"}
        Dim lzThresholds As New ItemThresholds(New XMLSerializedObject("<Thresholds><Warn>5</Warn></Thresholds>"))
        Dim lzType As New ItemType("TYP:A", "TYP:$ROOT", lzSupplementals, "Pump", "A pump" & vbLf & "  line 2", "LCY:1",
                                   ItemType.CategoryType.Class, True, True, False, True, "[^TYP:A^]", "", "P", lzThresholds,
                                   "CIName", "", ItemType.UniquenessLevel.All, 7)
        lzType.CIFields.Add(New FieldDefCollection(New XMLSerializedObject(
            "<CIFields><FieldDef><ObjID>FLD:A1</ObjID><Name>Plan</Name><Opts><O>1</O></Opts></FieldDef></CIFields>")))
        lzType.CIFieldRules.Add(FieldRule.NewSkeleton("FLD:A1"))
        lzType.CIVSections.Add(New FormSectionCollection(New XMLSerializedObject("<S><Section><Title> x </Title></Section></S>")))

        Dim lstrXML = lzType.XMLSerializeObject(New CimeraXMLSerializer).OuterXml
        Assert.StartsWith("<ItemType><ObjID>TYP:A</ObjID><ContainerObjID>TYP:$ROOT</ContainerObjID>" &
                          "<SupplementalObjIDs><Key>TYP:B</Key></SupplementalObjIDs><Category>2</Category>", lstrXML)
        Assert.Contains("<IsFile>True</IsFile><IsChangeAgent>False</IsChangeAgent>", lstrXML)
        Assert.Contains("<CIFields><FieldDef><ObjID>FLD:A1</ObjID><Name>Plan</Name><Opts><O>1</O></Opts></FieldDef></CIFields>" &
                        "<CIFieldRules><FieldRule><FieldObjID>FLD:A1</FieldObjID></FieldRule></CIFieldRules>", lstrXML)
        Assert.Contains("<Uniqueness>0</Uniqueness><CacheUpdateLevel>7</CacheUpdateLevel>", lstrXML)

        Dim lzRead As New ItemType(New XMLSerializedObject(lstrXML))
        Assert.Equal(lstrXML, lzRead.XMLSerializeObject(New CimeraXMLSerializer).OuterXml)
    End Sub

    <Theory>
    <InlineData("FLD:A12", FieldDef.FieldFormat.ATTACH)>
    <InlineData("FLD:B3", FieldDef.FieldFormat.BOOLEAN)>
    <InlineData("FLD:T1", FieldDef.FieldFormat.TEXT)>
    <InlineData("TYP:A", FieldDef.FieldFormat.UNKNOWN)>
    <InlineData("FLD:", FieldDef.FieldFormat.UNKNOWN)>
    Public Sub FieldFormatIsTheLetterAfterFLD(ByVal rstrID As String, ByVal reFormat As FieldDef.FieldFormat)
        Assert.Equal(reFormat, FieldDef.GetFieldFormat(rstrID))
    End Sub

    <Fact>
    Public Sub XMLSerializedObjectGivesTheDefaultOnlyForAMissingElement()
        Dim lzXSO As New XMLSerializedObject("<T><A>  x </A><E></E><L><Key>K</Key></L></T>")
        Assert.Equal("  x ", lzXSO.GetValue("A"))
        Assert.Equal("", lzXSO.GetValue("E", "d"))
        Assert.Null(lzXSO.GetValue("M"))
        Assert.Equal("d", lzXSO.GetValue("M", "d"))
        Assert.True(lzXSO.Exists("E"))
        Assert.False(lzXSO.Exists("M"))
        Assert.Equal({"K"}, New KeyList(lzXSO.GetSerializedObject("L")))
        Assert.Null(lzXSO.GetSerializedObject("M"))
    End Sub

End Class
