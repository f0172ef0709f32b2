''' <summary>
''' A metadata object as the cache holds it: its object ID, the cache update level it was saved
''' at, and the members each kind of object supplies.
''' </summary>
Public MustInherit Class CacheObject

    Protected mstrObjID As String
    Private ReadOnly miCacheUpdateLevel As Integer

    Public Sub New(ByVal rstrObjectID As String, ByVal riCacheUpdateLevel As Integer)
        mstrObjID = rstrObjectID
        miCacheUpdateLevel = riCacheUpdateLevel
    End Sub

    Public ReadOnly Property CacheUpdateLevel As Integer
        Get
            Return miCacheUpdateLevel
        End Get
    End Property

    Public Overridable ReadOnly Property ObjectID As String
        Get
            Return mstrObjID
        End Get
    End Property

    Public MustOverride Function SerializeObject() As SerializedObject
    Public MustOverride Function XMLSerializeObject(ByVal rzXMLSerializer As CimeraXMLSerializer) As XmlNode
    Public MustOverride Function GetObjectIdPrefix() As String
    Public MustOverride Function CacheType() As String
    Public MustOverride Function CacheObjectName() As String
    Public MustOverride Function GetAuditDetailsForCreate(ByVal rzCache As CacheBase) As FieldActionsList
    Public MustOverride Function GetAuditDetailsForDelete(ByVal rzCache As CacheBase) As FieldActionsList
    Public MustOverride Function GetAuditDetailsForUpdate(ByVal rzCache As CacheBase, ByVal rzOriginalObject As CacheObject) As FieldActionsList
    Public MustOverride Sub CacheValidation(ByVal rzCache As CacheBase, ByVal rzCacheMsgs As CacheValidationMessages)

End Class

''' <summary>The metadata cache; nothing here reads from it.</summary>
Public Class CacheBase
End Class

''' <summary>The field changes an audit records; nothing here fills it.</summary>
Public Class FieldActionsList
End Class

''' <summary>The messages of a cache validation; nothing here fills it.</summary>
Public Class CacheValidationMessages
End Class
