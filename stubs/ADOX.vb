' Stand-in for ADOX.Catalog (ADO Extensions), whose JET engine can't be had here (no COM).
' Create writes an empty placeholder file where the database would go, not a real JET database.

Namespace ADOX

    Public Class Catalog

        ''' <summary>
        ''' Makes the file that the connection string's Data Source names. Fails, as the engine does,
        ''' when no Data Source is given, the file already exists or its folder does not exist.
        ''' </summary>
        Public Sub Create(ByVal rstrConnectString As String)
            Dim lzBuilder As New DbConnectionStringBuilder With {.ConnectionString = rstrConnectString}
            Dim lobjPath As Object = Nothing

            If Not lzBuilder.TryGetValue("Data Source", lobjPath) OrElse CStr(lobjPath) = "" Then
                Throw New ArgumentException("No Data Source given in the connection string.")
            End If

            File.Open(CStr(lobjPath), FileMode.CreateNew).Dispose()
        End Sub

    End Class

End Namespace
