Public Enum ge_AccessLevel
    ADMIN
End Enum

''' <summary>The value of one user field.</summary>
Public Class FieldData

    Public ReadOnly FieldObjectID As String
    Public Value As String

    Public Sub New(ByVal rstrFieldObjectID As String, ByVal rstrValue As String)
        FieldObjectID = rstrFieldObjectID
        Value = rstrValue
    End Sub

End Class

''' <summary>
''' The user fields of an item, stored as SerializedData holding each field's object ID and value
''' in turn: ID1, value1, ID2, value2...
''' </summary>
Public Class FieldDataCollection
    Inherits List(Of FieldData)

    ''' <summary>
    ''' Replaces the fields with those of the stored text. ADMIN, the only access level, reads
    ''' every field.
    ''' </summary>
    Public Sub DeSerializeUserFields(ByVal rstrUserFields As String, ByVal reAccessLevel As ge_AccessLevel)
        Clear()
        Dim lstrValues = New SerializedData(rstrUserFields).Values
        For liIndex = 0 To lstrValues.Length - 2 Step 2
            Add(New FieldData(lstrValues(liIndex), lstrValues(liIndex + 1)))
        Next
    End Sub

    Public Function SerializeUserFields() As String
        Return New SerializedData(Me.SelectMany(Function(f) {f.FieldObjectID, f.Value}).ToArray).ToString
    End Function

End Class

''' <summary>
''' The attachments held in the value of an ATTACH field: SerializedData with one value per
''' attachment, each itself SerializedData of item library ID, file path and name.
''' </summary>
Public Class FileAttachmentCollection
    Inherits List(Of FileAttachmentsEntry)

    Public Sub New(ByVal rzData As SerializedData)
        For Each lstrEntry In rzData.Values
            Add(New FileAttachmentsEntry(New SerializedData(lstrEntry).Values))
        Next
    End Sub

    Public Function SerializeData() As SerializedData
        Return New SerializedData(Me.Select(Function(a) New SerializedData(a.Values).ToString).ToArray)
    End Function

End Class

''' <summary>One attachment; any values after the name are kept as read.</summary>
Public Class FileAttachmentsEntry

    Friend ReadOnly Values As String()

    Friend Sub New(ByVal rstrValues As String())
        Values = rstrValues
    End Sub

    Public Property ItemLibraryID As String
        Get
            Return Values(0)
        End Get
        Set(ByVal value As String)
            Values(0) = value
        End Set
    End Property

    Public ReadOnly Property FilePath As String
        Get
            Return Values(1)
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return Values(2)
        End Get
    End Property

End Class
