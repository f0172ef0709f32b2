' Converts every stored item type from the 9.0.0 form, where a type has parent types and may be a
' root, to ItemType, which has a category, a container and a list of supplemental types. Upgrade
' first loads all metadata rows whose ID starts with TYP: into ItemType_9_0_0 objects, since
' classifying a type needs its parents looked up by ID. It then classifies each type with the
' recursive IsRootBased, builds its replacement through CreateNewItemType, and writes the new XML
' over the same MTD row.
Option Strict On
Option Explicit On

Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.Common

Public Class upgrade9_0_0to9_1_0

    Public Shared Function Upgrade(ByVal rzDBAdmin As DBAdministrator, _
                              ByVal rzInitialSchemaLevel As SchemaLevel, _
                              ByVal rzTargetSchemaLevel As SchemaLevel, _
               ByRef rblnIndexesDeleted As Boolean, _
                              ByRef rzSchemaLevel As SchemaLevel, _
                              ByVal rzErr As ErrorInfo) As Integer

        ' Declared outside Try so that Finally can close it when reading fails.
        Dim lrdr As IDataReader = Nothing
        Try
            Dim liRC As Integer
            ' SELECT * is read by position, so column 0 must be the object ID and column 1 the XML
            ' data.
            liRC = rzDBAdmin.DBAccessor.ExecuteQuery(String.Format("Select * from {0} where MTDObjId like 'TYP:%'", rzDBAdmin.DBAccessor.GetTableRef("MTD")), lrdr, False, "", rzErr)
            If liRC > 4 Then Return liRC

            Dim lOldTypes As New Dictionary(Of String, ItemType_9_0_0)
            While lrdr.Read
                Dim lstrObjectID As String = lrdr.GetString(0)
                Dim lstrData As String = lrdr.GetString(1)
                ' A duplicate object ID makes Add throw, which ends the upgrade through the Catch
                ' below.
                lOldTypes.Add(lstrObjectID, New ItemType_9_0_0(New XMLSerializedObject(lstrData)))
            End While

            lrdr.Close()
            lrdr.Dispose()

            Dim lNewTypes As New Dictionary(Of String, ItemType)
            For Each lExistingType As ItemType_9_0_0 In lOldTypes.Values
                ' Root types become categories and parentless types become plain types. Types with
                ' parents are split up below.
                If lExistingType.IsRoot Then
                    Dim newtype As ItemType = CreateNewItemType(lExistingType, ItemType.CategoryType.Category, "", New KeyList)
                    lNewTypes.Add(newtype.ObjectID, newtype)
                ElseIf lExistingType.ParentTypeObjectIDs.Count = 0 Then
                    Dim newtype As ItemType = CreateNewItemType(lExistingType, ItemType.CategoryType.Type, "", New KeyList)
                    lNewTypes.Add(newtype.ObjectID, newtype)
                Else
                    Dim lstrContainer As String = ""
                    Dim lSupplemental As New KeyList
                    ' Parents that lead to a root become the container and the others become
                    ' supplementals. When several parents are root-based, the last one in the list
                    ' is kept. For example, B with parents A (a root) and C (no parents) gets
                    ' container A and supplementals {C}, and it becomes a Class if creatable,
                    ' otherwise a Category.
                    For Each lstrParentTypeID As String In lExistingType.ParentTypeObjectIDs
                        If IsRootBased(lstrParentTypeID, lOldTypes) Then
                            lstrContainer = lstrParentTypeID
                        Else
                            lSupplemental.Add(lstrParentTypeID)
                        End If
                    Next

                    ' Without a root-based parent the type stays a Type, even though it has
                    ' parents.
                    Dim parentCategoryType As ItemType.CategoryType = ItemType.CategoryType.Type
                    If Not (lstrContainer = "") Then
                        If lExistingType.IsCreatable Then
                            parentCategoryType = ItemType.CategoryType.Class
                        Else
                            parentCategoryType = ItemType.CategoryType.Category
                        End If
                    End If

                    Dim newtype As ItemType = CreateNewItemType(lExistingType, parentCategoryType, lstrContainer, lSupplemental)
                    lNewTypes.Add(newtype.ObjectID, newtype)
                End If
            Next

            Dim lSerializer As New CimeraXMLSerializer
            For Each lnewtype As ItemType In lNewTypes.Values
                Dim lstrNewXML As String = lnewtype.XMLSerializeObject(lSerializer).OuterXml
                Dim lReqParms As New DBRequestParmList()
                lReqParms.Add("MTDData", DbType.String, lstrNewXML)
                ' The new type keeps the old ObjectID, so this overwrites the row it came from.
                ' Single quotes are doubled for the literal in the WHERE clause.
                liRC = rzDBAdmin.DBAccessor.ExecuteUPDATE("MTD", lReqParms, String.Format("MTDObjID='{0}'", lnewtype.ObjectID.Replace("'", "''")), False, "", rzErr)
                If liRC > 4 Then Return liRC
            Next

            rzSchemaLevel = New SchemaLevel("9.1.0")
            Return 0
        Catch ex As Exception
            Return rzErr.AddError(CimeraUtilError.CSU001(ex))
        Finally
            If lrdr IsNot Nothing Then
                If Not lrdr.IsClosed Then lrdr.Close()
                lrdr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Copies the old type's scalar settings through the constructor, then its field lists, field
    ''' rules, sections and display items, adding the rules one by one. Only the container,
    ''' supplementals and category come from the caller.
    ''' </summary>
    Public Shared Function CreateNewItemType(ByVal rExistingItemType As ItemType_9_0_0, _
                                             ByVal rCategory As ItemType.CategoryType, _
                                             ByVal rContainer As String, _
                                             ByVal rSupplementals As KeyList) As ItemType


        Dim lnewitemtype As New ItemType(rExistingItemType.ObjectID, _
                                         rContainer, _
                                         rSupplementals, _
                                         rExistingItemType.Name, _
                                         rExistingItemType.Description, _
                                         rExistingItemType.LifeCycleObjectId, _
                                         rCategory, _
                                         rExistingItemType.IsVersionable, _
                                         rExistingItemType.IsFile, _
                                         rExistingItemType.IsChangeAgent, _
                                         rExistingItemType.IsListAllowed, _
                                         rExistingItemType.CIObjectSpecFormat, _
                                         rExistingItemType.CIVObjectSpecFormat, _
                                         rExistingItemType.AutoGeneratedIDPrefix, _
                                         rExistingItemType.Thresholds, _
                                         rExistingItemType.CISortFields, _
                                         rExistingItemType.CIVSortFields, _
                                         rExistingItemType.Uniqueness, _
                                         rExistingItemType.CacheUpdateLevel)

        lnewitemtype.CIFields.Add(rExistingItemType.CIFields)
        lnewitemtype.CIVFields.Add(rExistingItemType.CIVFields)
        For Each ciRule As FieldRule In rExistingItemType.CIFieldRules
            lnewitemtype.CIFieldRules.Add(ciRule)
        Next
        For Each civrule As FieldRule In rExistingItemType.CIVFieldRules
            lnewitemtype.CIVFieldRules.Add(civrule)
        Next
        lnewitemtype.CISections.Add(rExistingItemType.CISections)
        lnewitemtype.CIVSections.Add(rExistingItemType.CIVSections)
        lnewitemtype.CIDisplayItems.Add(rExistingItemType.CIDisplayItems)
        lnewitemtype.CIVDisplayItems.Add(rExistingItemType.CIVDisplayItems)

        Return lnewitemtype

    End Function

    ''' <summary>
    ''' Walks parent IDs depth-first and returns True at the first ancestor that is a root. Every
    ''' parent ID must be a key of rItemTypes, or the indexer throws and Upgrade's Catch reports it.
    ''' </summary>
    Private Shared Function IsRootBased(ByVal rItemTypeId As String, ByVal rItemTypes As Dictionary(Of String, ItemType_9_0_0)) As Boolean
        Dim itt As ItemType_9_0_0 = rItemTypes(rItemTypeId)
        If itt.IsRoot Then
            Return True
        ElseIf itt.ParentTypeObjectIDs.Count = 0 Then
            Return False
        Else
            For Each iParentTypeID As String In itt.ParentTypeObjectIDs
                If IsRootBased(iParentTypeID, rItemTypes) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

End Class
