''' <summary>
''' Tests that nested serialized text round-trips. SerializedData joins values with the character
''' separators in S1 to S3. SerializedObject stores strings, scalars, key lists and field
''' collections. Each test builds a value, writes it to text, parses the text back, and checks that
''' every piece comes out unchanged.
''' </summary>
Public Class MetadataTests

    Private Shared ReadOnly S1 As String = ChrW(1), S2 As String = ChrW(2), S3 As String = ChrW(3)

    <Fact>
    Public Sub SerializedDataNestsThreeLevelsAndStoredTextReadsBackUnchanged()
        Dim lzInner As New SerializedData("c", "d")
        Dim lzMiddle As New SerializedData("b", lzInner.ToString)
        Dim lstrText = New SerializedData("a", lzMiddle.ToString, "").ToString
        ' The expected text fixes which separator appears at each depth, and the empty third value
        ' leaves a final S1.
        Assert.Equal("a" & S1 & "b" & S2 & "c" & S3 & "d" & S1, lstrText)

        Dim lzRead As New SerializedData(lstrText)
        ' Parsing splits only the top level, so the second value comes back as the middle item's
        ' whole text.
        Assert.Equal({"a", lzMiddle.ToString, ""}, lzRead.Values)
        Assert.Equal({"c", "d"}, New SerializedData(New SerializedData(lzRead.Values(1)).Values(1)).Values)
        Assert.Equal(lstrText, lzRead.ToString)
        ' Empty text gives no values at all, not one empty value.
        Assert.Empty(New SerializedData("").Values)
    End Sub

    <Fact>
    Public Sub SerializedObjectNestsListsAndCollectionsWithSeparatorsInTheirValues()
        ' The field name holds "|" and "\" so the test shows those characters survive inside a
        ' nested collection.
        Dim lzFields As New FieldDefCollection(New XMLSerializedObject("<CIFields><FieldDef><ObjID>FLD:T1</ObjID><Name>a|b\p\e</Name></FieldDef></CIFields>"))
        Dim lzKeys As New KeyList From {"TYP:A|1", "TYP:B\2"}
        Dim lzSO As New SerializedObject("Test", Nothing, {"x|y\z", 5, True, lzKeys, ItemType.CategoryType.Class, Nothing, lzFields})

        Dim lzRead As New SerializedObject(lzSO.ToString)
        Assert.Equal(lzSO.ToString, lzRead.ToString)
        Assert.Equal("x|y\z", lzRead.GetString(0))
        Assert.Equal("5", lzRead.GetString(1))
        Assert.Equal("True", lzRead.GetString(2))
        Assert.Equal(lzKeys, New KeyList(lzRead.GetSO(3)))
        ' The enum member is stored as its number, "2". Nothing in slot 5 reads back as an empty
        ' string.
        Assert.Equal("2", lzRead.GetString(4))
        Assert.Equal("", lzRead.GetString(5))
        ' The reference resolves to the original name only if the field collection was rebuilt
        ' intact from slot 6.
        Assert.Equal("a|b\p\e", ReferenceResolver.ConvertToUserReadable("^FLD:T1^", New FieldDefCollection(lzRead.GetSO(6)), Nothing))
    End Sub

End Class
