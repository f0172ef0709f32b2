Public Class SchemaLevelTests
    <Fact>
    Public Sub MetaDataLevelIsTheFirstPart()
        Assert.Equal(9, New SchemaLevel("9.1.0").MetaDataLevel)
    End Sub
End Class
