''' <summary>Reads and writes the schema level and status held in the SYS table's row.</summary>
Public Class SystemStatusControl

    Private Const mcstrSource As String = "SystemStatusControl"

    ''' <summary>Above 4 when SYS can't be read (e.g. an uninitialised database) or holds no valid row.</summary>
    Public Shared Function GetSystemStatus(ByVal rzDBAccessor As DBAccessor, ByRef rzStatus As CimeraStatus, ByVal rzErr As ErrorInfo) As Integer
        ' Starts as Nothing so the Finally block closes a reader only when ExecuteQuery has set
        ' one.
        Dim lzReader As IDataReader = Nothing
        Try
            Dim lintRC As Integer = rzDBAccessor.ExecuteQuery("SELECT SYSDBSchema,SYSStatus FROM " & rzDBAccessor.GetTableRef("SYS"), lzReader, False, mcstrSource, rzErr)
            If lintRC > 4 Then Return lintRC
            ' Only the first row is read, and any further rows are ignored.
            If Not lzReader.Read Then
                Return rzErr.AddError(New CimeraError("SSC001E", "The SYS table of database '" & rzDBAccessor.DbInfo.DBName & "' has no row", "", 8, 0))
            End If
            ' A null or unconvertible value in either column throws here and is reported through
            ' the Catch as SSC002E.
            rzStatus = New CimeraStatus(New SchemaLevel(CStr(lzReader.GetValue(0))), CType(Convert.ToInt32(lzReader.GetValue(1)), CimeraStatus.DBStatus))
            Return 0
        Catch ex As Exception
            Return rzErr.AddError(New CimeraError("SSC002E", "The SYS row of database '" & rzDBAccessor.DbInfo.DBName & "' is not valid: " & ex.Message, "", 8, 0))
        Finally
            ' Runs on every path, including the early returns above.
            If lzReader IsNot Nothing Then lzReader.Close()
        End Try
    End Function

    Public Shared Function SetSystemStatus(ByVal rzDBAccessor As DBAccessor, ByVal reStatus As CimeraStatus.DBStatus, ByVal rzErr As ErrorInfo) As Integer
        Dim lzParms As New DBRequestParmList
        lzParms.Add("SYSStatus", DbType.Int32, CInt(reStatus))
        ' Only SYSStatus is written; the schema level stored in SYS is left as it is.
        Return rzDBAccessor.ExecuteUPDATE("SYS", lzParms, "", False, mcstrSource, rzErr)
    End Function

End Class
