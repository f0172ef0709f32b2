Imports ZalvaRen.Cimera.Common
Public Class CimeraUtilError
    Inherits CimeraError

    ''' <summary>
    ''' Uses ToString rather than Message, so the detail carries the exception type, message, inner
    ''' exceptions and stack trace. It shares severity 20 with CSU021.
    ''' </summary>
    Public Shared Function CSU001(ByVal rzEx As System.Exception) As CimeraError
        Return New CimeraError("CSU001C", "Unhandled exception occurred", "Exception: " & rzEx.ToString _
            , 20, 0)
    End Function
    Public Shared Function CSU002(ByVal rstrFilePath As String) As CimeraError

        ' Informational (1); the path is passed through as given and is not checked.
        Return New CimeraError("CSU002I", "JET database created", "Path: " & rstrFilePath _
            , 1, 0)
    End Function
    Public Shared Function CSU003() As CimeraError

        ' This warning has an empty detail, so callers cannot tell from it which database failed.
        Return New CimeraError("CSU003W", "Unable to connect to one or more databases", "" _
            , 4, 0)
    End Function
    Public Shared Function CSU005(ByVal rstrSchemaLevel As String, ByVal rstrSchemaFilePath As String) As CimeraError

        ' The schema level goes into the header and the exported file path into the detail.
        Return New CimeraError("CSU005I", "Schema " & rstrSchemaLevel & " exported", "File: " & rstrSchemaFilePath _
            , 1, 0)
    End Function

    Public Shared Function CSU006(ByVal rstrDBID As String, ByVal rstrSchemaLevel As String) As CimeraError
        ' Everything sits in the header; the detail argument is the empty string that follows it.
        Return New CimeraError("CSU006I", "Database '" & rstrDBID & "' initialised with schema " & rstrSchemaLevel _
            , "", 1, 0)
    End Function

    Public Shared Function CSU007() As CimeraError
        ' CSU007 and CSU008 report success (1) and CSU009 and CSU010 report failure (8), one pair
        ' for updating and one for querying.
        Return New CimeraError("CSU007I", "Successfully connected to database for UPDATING", "", 1, 0)
    End Function
    Public Shared Function CSU008() As CimeraError
        Return New CimeraError("CSU008I", "Successfully connected to database for QUERYING", "", 1, 0)
    End Function
    Public Shared Function CSU009() As CimeraError
        Return New CimeraError("CSU009E", "Failed to connect to database for UPDATING", "", 8, 0)
    End Function
    Public Shared Function CSU010() As CimeraError
        Return New CimeraError("CSU010E", "Failed to connect to database for QUERYING", "", 8, 0)
    End Function
    Public Shared Function CSU013() As CimeraError
        ' Severity 8 with no detail; the caller supplies the context in which the database was
        ' found uninitialised.
        Return New CimeraError("CSU013E", "Database is not initialised", "", 8, 0)
    End Function
    Public Shared Function CSU014(ByVal rzCimeraDb As CimeraDb, ByVal rstrPackageName As String _
        , ByVal rstrPackagePath As String, ByVal rstrExportReport As String) As CimeraError
        ' Reads DBID from rzCimeraDb, so a Nothing database raises NullReferenceException here
        ' instead of returning a message. The export report goes on the line after the path.
        Return New CimeraError("CSU014I", "'" & rzCimeraDb.DBID & "' MetaData package '" & rstrPackageName & "' exported" _
            , "Path: " & rstrPackagePath & vbNewLine & rstrExportReport _
            , 1, 0)
    End Function
    Public Shared Function CSU015(ByVal rstrMetaDataPath As String, ByVal rzEx As Exception) As CimeraError
        ' The path and the full exception text sit on separate lines of the detail.
        Return New CimeraError("CSU015E", "MetaData file appears to have invalid XML format" _
             , "Path: " & rstrMetaDataPath & vbNewLine & "Exception: " & rzEx.ToString _
             , 8, 0)
    End Function
    Public Shared Function CSU016(ByVal rstrPackageName As String, ByVal rstrReport As String) As CimeraError
        ' The import report becomes the whole detail, with no path line added.
        Return New CimeraError("CSU016I", "MetaData package '" & rstrPackageName & "' imported" _
            , rstrReport, 1, 0)
    End Function
    Public Shared Function CSU017(ByVal rstrDB As String, ByVal rstrInitialSchemaLevel As String, ByVal rstrFinalSchemaLevel As String) As CimeraError
        ' Both schema levels are joined into the header as given, followed by a reminder that any
        ' reporting database should be rebuilt.
        Return New CimeraError("CSU017I", "Database upgrade of '" & rstrDB & "' from Schema Level " & rstrInitialSchemaLevel & " to " _
            & rstrFinalSchemaLevel & " completed successfully. If a Reporting Database exists then you should rebuild it after the final schema upgrade." _
            , "", 1, 0)
    End Function
    Public Shared Function CSU019() As CimeraError
        ' Severity 8. The header tells the user to restore before rerunning, because the database
        ' may be left half-upgraded.
        Return New CimeraError("CSU019E", "Database schema update failed. Database is most likely in an inconsistent state. Restore before rerunning." _
            , "", 8, 0)
    End Function
    ''' <summary>
    ''' Unlike the fixed-severity factories, the code suffix and the severity both come from the
    ''' upgrader's return code. rstrMessage must not be Nothing, since Trim is called on it before
    ''' the blank check.
    ''' </summary>
    Public Shared Function CSU020(ByVal rstrUpgrader As String, ByVal rintRC As Integer _
        , ByVal rstrMessage As String, ByVal rstrDiagnostics As String) As CimeraError

        ' A blank or whitespace-only message is replaced with a default, so the header is
        ' never empty.
        If rstrMessage.Trim = "" Then
            rstrMessage = "Non-zero return code returned by Schema Upgrader"
        End If
        ' rintRC is used twice, for the letter from GetErrorLetterCode and as the severity, so the
        ' two always describe the same return code.
        Return New CimeraError("CSU020" & CimeraError.GetErrorLetterCode(rintRC), _
             rstrMessage _
            , "From Schema Upgrader: " & rstrUpgrader & vbNewLine _
                & "Diagnostics: " & rstrDiagnostics, rintRC, 0)
    End Function
    Public Shared Function CSU021(ByRef rzEx As System.Exception) As CimeraError
        ' Severity 20 like CSU001. The header tells the user the program will end when the window
        ' closes, and the full exception text is placed after the contact text in the detail.
        Return New CimeraError("CSU021C", "A serious error has occurred.  You should report this error to Cimera Technical Support. Cimera will terminate when you close this window" _
            , "It will really help us to diagnose the problem if you can repeat it and provide a full description of the circumstances in which it occurs" & vbNewLine _
            & "You can do this by contacting the Vendor Support Team by telephone or by emailing details to support@supportdesk.example." & vbNewLine & vbNewLine _
            & "Exception: " & rzEx.ToString, 20, 0)
    End Function
    Public Shared Function CSU022(ByVal rzCimeraDb As CimeraDb, ByVal rstrFilePath As String, ByVal rstrExportReport As String) As CimeraError
        ' Reads rzCimeraDb.DBID as CSU014 does. The destination path is in the header, and the
        ' export report is the whole detail.
        Return New CimeraError("CSU022I", "'" & rzCimeraDb.DBID & "' Data exported to " & rstrFilePath, rstrExportReport _
                               , 1, 0)
    End Function
    Public Shared Function CSU023(ByVal rstrFilePath As String, ByVal rzEx As Exception) As CimeraError
        ' A single code covers bad XML, a bad XML schema and file access failures, so the
        ' exception text in the detail is what separates them.
        Return New CimeraError("CSU023E", "Error loading XML Export file. Data file does not contain valid XML, contains an invalid XML schema, or file cannot be accessed." _
            , "Filepath: " & rstrFilePath & vbNewLine & "Exception: " & rzEx.ToString _
            , 8, 0)
    End Function
    Public Shared Function CSU024(ByVal rstrFileSchemaLevel As String, ByVal rstrDBSchemaLevel As String, ByVal rstrFilePath As String) As CimeraError
        ' Raised for a schema-level mismatch; both levels appear quoted in the header.
        Return New CimeraError("CSU024E", "Cannot load data at schema level '" & rstrFileSchemaLevel & "' into the database at schema level '" & rstrDBSchemaLevel & "'" _
             , "Filepath: " & rstrFilePath _
             , 8, 0)
    End Function
    Public Shared Function CSU025(ByVal rstrFilePath As String, ByVal rstrDBID As String, ByVal rstrReport As String) As CimeraError
        ' The database id is in the header, and the path and import report are in the detail.
        Return New CimeraError("CSU025I", "Data imported successfully into Database '" & rstrDBID & "'" _
            , "Filepath: " & rstrFilePath & vbNewLine & rstrReport, 1, 0)
    End Function
    Public Shared Function CSU026(ByVal rstrFilePath As String, ByVal rzEx As Exception) As CimeraError
        ' The header text is repeated as the first line of the detail, followed by the path and
        ' the exception.
        Return New CimeraError("CSU026E", "Unable to create directory" _
            , "Unable to create directory." & vbNewLine & "Filepath: " & rstrFilePath & vbNewLine & "Exception: " & rzEx.ToString _
            , 8, 0)
    End Function

    Public Shared Function CSU027(ByVal rstrFilePath As String, ByVal rzEx As Exception) As CimeraError
        ' Follows the same layout as CSU026: repeated header, path, then exception.
        Return New CimeraError("CSU027E", "Could not create new database" _
            , "Could not create new database." & vbNewLine & "Filepath: " & rstrFilePath & vbNewLine & "Exception: " & rzEx.ToString _
            , 8, 0)
    End Function
    Public Shared Function CSU028(ByVal rstrFilePath As String, ByVal rzEx As Exception) As CimeraError
        ' CSU028 and CSU029 build identical text, so only the code tells them apart in a log.
        Return New CimeraError("CSU028E", "Could not delete existing database" _
            , "Could not delete existing database." & vbNewLine & "Filepath: " & rstrFilePath & vbNewLine & "Exception: " & rzEx.ToString _
            , 8, 0)
    End Function
    Public Shared Function CSU029(ByVal rstrFilePath As String, ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CSU029E", "Could not delete existing database" _
            , "Could not delete existing database." & vbNewLine & "Filepath: " & rstrFilePath & vbNewLine & "Exception: " & rzEx.ToString _
            , 8, 0)
    End Function
    Public Shared Function CSU030(ByVal rstrTable As String, ByVal rstrRow As String) As CimeraError
        ' The row text is passed through unformatted on the line after the label.
        Return New CimeraError("CSU030E", "Error importing a row into table : " & rstrTable _
            , "Row being imported :" & vbNewLine & rstrRow _
            , 8, 0)
    End Function
    Public Shared Function CSU031(ByVal rstrPackageFilePath As String, ByVal rstrDirSplitTo As String) As CimeraError
        ' The package path appears both in the header and in the detail.
        Return New CimeraError("CSU031I", "Package '" & rstrPackageFilePath & "' split successfully" _
            , "Package split : " & rstrPackageFilePath & vbNewLine & "Directory split to : " & rstrDirSplitTo _
            , 1, 0)
    End Function
    Public Shared Function CSU032(ByVal rzCimeraDb As CimeraDb) As CimeraError
        ' Reads rzCimeraDb.DBID; the detail is empty.
        Return New CimeraError("CSU032I", "Reporting DB rebuilt for '" & rzCimeraDb.DBID & "'" _
            , "" _
            , 1, 0)
    End Function
    Public Shared Function CSU033(ByVal rstrOperation As String, ByVal reDbStatus As DbStatus) As CimeraError
        ' The status is shown by its ToString text, so the message reads as whatever that type
        ' returns.
        Return New CimeraError("CSU033E", "The operation '" & rstrOperation & "' is not valid for a database at status '" & reDbStatus.ToString & "'" _
            , "" _
            , 8, 0)
    End Function
    Public Shared Function CSU034() As CimeraError

        ' Severity 8, blocking updates to a database on the older engine until it is migrated to
        ' SQL Server.
        Return New CimeraError("CSU034E", "Cimera release 4.2 (schema 8.0.1) is the final Cimera release that supports Access (JET) databases. You must migrate to SQL Server before you can update this database" _
         , "" _
         , 8, 0)
    End Function
End Class
