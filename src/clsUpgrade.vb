' Holds four schema upgrade steps, each a shared Upgrade with the same signature that returns an
' integer code and sets rzSchemaLevel only after all of its work succeeds. The 5.0.0 to 5.1.0 step
' reads the CI and CIV tables and rewrites attachment keys in the serialized user data, renaming
' the matching files in the item library. The 5.1.0 to 5.1.1 step uppercases four columns. The
' 5.1.1 to 5.2.0 step adds two indexes on OLK. The 6.0.0 to 7.0.0 step creates the PUB and PUG
' tables. In each step a return code above 4 stops it and is passed back, and exceptions are
' turned into codes through rzErr.
Option Strict On
Option Explicit On
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server


Public Class Upgrade5_0_0to5_1_0

    ''' <summary>
    ''' Runs the attachment rewrite twice, first on CI and then on CIV. Each time it loads the rows
    ''' into a DataSet, edits them in memory through ProcessUserData and writes them back with the
    ''' same adapter. The level moves to 5.1.0 only after both tables have been written back.
    ''' </summary>
    Public Shared Function Upgrade(ByVal rzDBAdmin As DBAdministrator, _
                          ByVal rzInitialSchemaLevel As SchemaLevel, _
                          ByVal rzTargetSchemaLevel As SchemaLevel, _
           ByRef rblnIndexesDeleted As Boolean, _
                          ByRef rzSchemaLevel As SchemaLevel, _
                          ByVal rzErr As ErrorInfo) As Integer

        Try
            Dim li_rc As Integer

            ' Item library folder on disk where the attachment files are renamed. It is resolved
            ' once and shared by both passes.
            Dim lstrItemLibrary As String = rzDBAdmin.DBAccessor.DbInfo.CimeraDb.GetItemLibrary
            ' Column order matters, because ProcessUserData reads the serialized user data from
            ' the second column of the first table.
            Dim lstrSelect As String = "SELECT CIID,CIUserData FROM CI"

            Dim lda As IDataAdapter = Nothing
            li_rc = rzDBAdmin.DBAccessor.GetDataAdapter(lda, lstrSelect, rzErr)
            If (li_rc > 4) Then Return li_rc
            Dim ds As New DataSet
            lda.Fill(ds)

            li_rc = ProcessUserData(lstrItemLibrary, ds, rzErr)
            If (li_rc > 4) Then Return li_rc

            ' Sends the changed user data back to the database. Rows that ProcessUserData skipped
            ' or left untouched keep their original state, so they are not rewritten.
            lda.Update(ds)
            ds.Dispose()


            ' Same pass for the version table. The adapter variable is reused and GetDataAdapter
            ' replaces it.
            lstrSelect = "SELECT CIObjID,CIVersionUserData FROM CIV"

            li_rc = rzDBAdmin.DBAccessor.GetDataAdapter(lda, lstrSelect, rzErr)
            If (li_rc > 4) Then Return li_rc
            ds = New DataSet
            lda.Fill(ds)

            li_rc = ProcessUserData(lstrItemLibrary, ds, rzErr)

            If li_rc > 4 Then
                Return li_rc
            End If

            lda.Update(ds)
            ds.Dispose()

            rzSchemaLevel = New SchemaLevel("5.1.0")

            Return 0

        Catch ex As Exception
            ' Exceptions from filling or updating the data sets are recorded in rzErr and their
            ' code is returned instead of being thrown.
            Return rzErr.AddError(CimeraUtilError.CSU001(ex))
        End Try


    End Function

    ''' <summary>
    ''' Treats column 1 of each row in the first table as serialized user fields. For every
    ''' ATTACH-format field it renames each attachment's item library file and rewrites its key,
    ''' then stores the re-serialized fields back in the row. Returns 0 when every row has been
    ''' processed.
    ''' </summary>
    Private Shared Function ProcessUserData(ByVal rstrItemLibrary As String, ByVal rzDS As DataSet, ByVal rzErr As ErrorInfo) As Integer

        Try

            Dim ldt As DataTable = rzDS.Tables(0)

            For Each ldr As DataRow In ldt.Rows

                Dim lstrCurrentID As String
                Dim lstrNewID As String

                Dim lzUserFields As New FieldDataCollection()
                ' Rows with no user data are left unchanged.
                If IsDBNull(ldr(1)) Then
                    Continue For
                End If

                lzUserFields.DeSerializeUserFields(CStr(ldr(1)), ge_AccessLevel.ADMIN)

                ' Scoped to the row. Once any attachment entry has been handled, that field and
                ' every later ATTACH field in the same row are re-serialized, and the row is
                ' written back.
                Dim blnChanged As Boolean = False
                For Each lzData As FieldData In lzUserFields
                    If FieldDef.GetFieldFormat(lzData.FieldObjectID) = FieldDef.FieldFormat.ATTACH Then
                        Dim lzCurrentAttachment As New FileAttachmentCollection(New SerializedData(lzData.Value))
                        For Each lzAttach As FileAttachmentsEntry In lzCurrentAttachment
                            ' rename ILM files
                            lstrCurrentID = lzAttach.ItemLibraryID.Substring(4) & ".ilm"
                            ' The first four characters of the ID are dropped, and the
                            ' attachment's Name is appended, or the file name part of FilePath
                            ' when it is set. For ItemLibraryID 'FIL:42' and FilePath
                            ' 'C:\docs\spec.pdf', the file '42.ilm' becomes '42 spec.pdf' and the
                            ' key becomes 'FIL:42 spec.pdf'. An ID shorter than four characters
                            ' makes Substring throw.
                            lstrNewID = ""
                            If lzAttach.FilePath = "" Then
                                lstrNewID = lzAttach.ItemLibraryID.Substring(4) & " " & lzAttach.Name
                            Else
                                lstrNewID = lzAttach.ItemLibraryID.Substring(4) & " " & System.IO.Path.GetFileName(lzAttach.FilePath)
                            End If
                            Dim strCurPath As String = System.IO.Path.Combine(rstrItemLibrary, lstrCurrentID)
                            Dim strNewPath As String = System.IO.Path.Combine(rstrItemLibrary, lstrNewID)
                            ' A missing file is not an error. The rename is skipped, but the key
                            ' below is still rewritten.
                            If System.IO.File.Exists(strCurPath) Then
                                Rename(strCurPath, strNewPath)
                            End If
                            lzAttach.ItemLibraryID = "FIL:" & lstrNewID   ' and change the ILM key in the attachments user field.
                            blnChanged = True
                        Next

                        ' The entries were changed in place, so re-serializing the collection is
                        ' what carries the new keys into the field value.
                        If blnChanged Then
                            lzData.Value = lzCurrentAttachment.SerializeData.ToString
                        End If

                    End If
                Next

                If blnChanged Then
                    ' Assigning the value marks the row as modified, so the adapter's Update
                    ' writes it.
                    ldr(1) = lzUserFields.SerializeUserFields
                End If

            Next

            Return 0

        Catch ex As Exception
            ' Any failure, such as a short ID or a failed rename, ends processing of the whole
            ' table. Files already renamed on disk stay renamed.
            Return rzErr.AddError(CimeraUtilError.CSU001(ex))
        End Try

    End Function

End Class

Public Class Upgrade5_1_0to5_1_1

    ''' <summary>
    ''' Uppercases ACT.ACTACVID, ACV.ACVID, ACV.ACVSession and FLR.FLRField, one statement per
    ''' column. No statement has a WHERE clause, so every row is rewritten. Each statement runs on
    ''' its own, so a failure partway leaves the earlier columns already converted.
    ''' </summary>
    Public Shared Function Upgrade(ByVal rzDBAdmin As DBAdministrator, _
                          ByVal rzInitialSchemaLevel As SchemaLevel, _
                          ByVal rzTargetSchemaLevel As SchemaLevel, _
           ByRef rblnIndexesDeleted As Boolean, _
                          ByRef rzSchemaLevel As SchemaLevel, _
                          ByVal rzErr As ErrorInfo) As Integer

        Try

            Dim liRC As Integer
            Dim strQuery As String

            strQuery = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("ACT") & " SET ACTACVID="
            ' Access SQL names the function UCASE, and other database types use UPPER. For Access
            ' the first statement reads UPDATE <ACT ref> SET ACTACVID=UCASE(ACTACVID).
            If (rzDBAdmin.DBAccessor.DbInfo.DBType = DbInfo.DBSystemType.ACCESS) Then
                strQuery &= "UCASE"
            Else
                strQuery &= "UPPER"
            End If
            strQuery &= "(ACTACVID)"

            liRC = rzDBAdmin.DBAccessor.ExecuteCommand(strQuery, False, "Upgrade5_1_0to5_1_1::Upgrade", rzErr)
            If liRC > 4 Then
                Return liRC
            End If

            strQuery = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("ACV") & " SET ACVID="
            If (rzDBAdmin.DBAccessor.DbInfo.DBType = DbInfo.DBSystemType.ACCESS) Then
                strQuery &= "UCASE"
            Else
                strQuery &= "UPPER"
            End If
            strQuery &= "(ACVID)"

            liRC = rzDBAdmin.DBAccessor.ExecuteCommand(strQuery, False, "Upgrade5_1_0to5_1_1::Upgrade", rzErr)
            If liRC > 4 Then
                Return liRC
            End If

            strQuery = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("ACV") & " SET ACVSession="
            If (rzDBAdmin.DBAccessor.DbInfo.DBType = DbInfo.DBSystemType.ACCESS) Then
                strQuery &= "UCASE"
            Else
                strQuery &= "UPPER"
            End If
            strQuery &= "(ACVSession)"

            liRC = rzDBAdmin.DBAccessor.ExecuteCommand(strQuery, False, "Upgrade5_1_0to5_1_1::Upgrade", rzErr)
            If liRC > 4 Then
                Return liRC
            End If

            strQuery = "UPDATE " & rzDBAdmin.DBAccessor.GetTableRef("FLR") & " SET FLRField="
            If (rzDBAdmin.DBAccessor.DbInfo.DBType = DbInfo.DBSystemType.ACCESS) Then
                strQuery &= "UCASE"
            Else
                strQuery &= "UPPER"
            End If
            strQuery &= "(FLRField)"

            liRC = rzDBAdmin.DBAccessor.ExecuteCommand(strQuery, False, "Upgrade5_1_0to5_1_1::Upgrade", rzErr)
            If liRC > 4 Then
                Return liRC
            End If

            rzSchemaLevel = New SchemaLevel("5.1.1")

            Return 0


        Catch ex As Exception
            Return rzErr.AddError(CimeraUtilError.CSU001(ex))
        End Try

    End Function

End Class

Public Class Upgrade5_1_1to5_2_0

    ''' <summary>
    ''' Adds two separate single-column indexes on OLK rather than one composite index. The second
    ''' is attempted only if the first returns 4 or less.
    ''' </summary>
    Public Shared Function Upgrade(ByVal rzDBAdmin As DBAdministrator, _
                          ByVal rzInitialSchemaLevel As SchemaLevel, _
                          ByVal rzTargetSchemaLevel As SchemaLevel, _
           ByRef rblnIndexesDeleted As Boolean, _
                          ByRef rzSchemaLevel As SchemaLevel, _
                          ByVal rzErr As ErrorInfo) As Integer

        Try

            Dim liRC As Integer

            Dim lzIndex As New DBIndex("OLKObj1ID", False, False, False) ' Name cannot be longer than 30 chars in Oracle
            lzIndex.Columns.Add(New DBIndexColumn("OLKObj1ID", True))
            liRC = rzDBAdmin.CreateIndex("OLK", lzIndex, rzErr)
            If liRC > 4 Then
                Return liRC
            End If
            lzIndex = New DBIndex("OLKObj2ID", False, False, False) ' Name cannot be longer than 30 chars in Oracle
            lzIndex.Columns.Add(New DBIndexColumn("OLKObj2ID", True))
            liRC = rzDBAdmin.CreateIndex("OLK", lzIndex, rzErr)
            If liRC > 4 Then
                Return liRC
            End If

            rzSchemaLevel = New SchemaLevel("5.2.0")
            Return 0


        Catch ex As Exception
            Return rzErr.AddError(CimeraUtilError.CSU001(ex))
        End Try

    End Function

End Class

Public Class upgrade6_0_0to7_0_0

    ''' <summary>
    ''' Creates PUB first and then PUG. If PUB fails, PUG is never attempted and the level stays
    ''' unchanged.
    ''' </summary>
    Public Shared Function Upgrade(ByVal rzDBAdmin As DBAdministrator,
                          ByVal rzInitialSchemaLevel As SchemaLevel,
                          ByVal rzTargetSchemaLevel As SchemaLevel,
           ByRef rblnIndexesDeleted As Boolean,
                          ByRef rzSchemaLevel As SchemaLevel,
                          ByVal rzErr As ErrorInfo) As Integer

        Try

            Dim liRC As Integer

            Dim lzPubTable As New DBTable("PUB")
            lzPubTable.Columns.Add(New DBColumn("PUBID", DBDataType.ID, False, 50))
            lzPubTable.Columns.Add(New DBColumn("PUBName", DBDataType.NAME, False, 50))
            lzPubTable.Columns.Add(New DBColumn("PUBCategory", DBDataType.NAME, True, 50))
            lzPubTable.Columns.Add(New DBColumn("PUBDesc", DBDataType.NAME, True, 255))
            lzPubTable.Columns.Add(New DBColumn("PUBOwner", DBDataType.ID, False, 50))
            lzPubTable.Columns.Add(New DBColumn("PUBItemData", DBDataType.LONGDATA, False))
            lzPubTable.Columns.Add(New DBColumn("PUBType", DBDataType.ID, False, 3))
            ' PUBID's index is created with all three flags set and PUBOwner's with none.
            lzPubTable.AddIndexForColumn("PUBID", True, True, True)
            lzPubTable.AddIndexForColumn("PUBOwner", False, False, False)
            liRC = rzDBAdmin.CreateTable(lzPubTable, rzErr)
            If liRC > 4 Then Return liRC


            Dim lzPugTable As New DBTable("PUG")
            lzPugTable.Columns.Add(New DBColumn("PUGPUBID", DBDataType.ID, False, 50))
            lzPugTable.Columns.Add(New DBColumn("PUGGroupId", DBDataType.ID, False, 50))
            ' Strings receives a comma-separated list, so the index covers PUGPUBID followed by
            ' PUGGroupId. It uses the same three flags as PUBID's index.
            lzPugTable.AddIndexForColumns("PUGIDGroup", New ZalvaRen.Cimera.Common.Strings("PUGPUBID,PUGGroupId"), True, True, True)
            liRC = rzDBAdmin.CreateTable(lzPugTable, rzErr)
            If liRC > 4 Then Return liRC

            rzSchemaLevel = New SchemaLevel("7.0.0")

            Return 0


        Catch ex As Exception
            Return rzErr.AddError(CimeraUtilError.CSU001(ex))
        End Try


    End Function

End Class
