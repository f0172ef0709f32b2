''' <summary>
''' Reads and writes CimeraDB.Config, the server's list of database definitions, as plain XML:
''' a CimeraDBConfig root holding one CimeraDb element a definition, with MainDb, ReportingDb
''' (when there is one) and WorkingCalendar children; every field is an attribute.
''' </summary>
Public Class CimeraDbConfigManager

    ''' <summary>The config file; tests point it elsewhere.</summary>
    Public ConfigFile As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ZalvaRen\Cimera\Server\CimeraDB.Config"

    ''' <summary>The definitions: callers add or replace entries here and then call SaveDBConfig.</summary>
    Public ReadOnly CimeraDbs As New CimeraDbList

    ''' <summary>
    ''' Loads the definitions of the config file; a missing file is an empty list. Returns the
    ''' highest code met: 8 (CDC001E) when the file can't be read.
    ''' </summary>
    Public Function LoadDBConfig(ByVal rzErr As ErrorInfo) As Integer
        CimeraDbs.Clear()
        If Not IO.File.Exists(ConfigFile) Then Return 0
        Try
            Dim lzDoc As New XmlDocument
            lzDoc.Load(ConfigFile)
            For Each lzNode As XmlElement In lzDoc.DocumentElement.SelectNodes("CimeraDb")
                Dim lzCalendar As XmlElement = lzNode("WorkingCalendar")
                CimeraDbs.Add(New CimeraDb(lzNode.GetAttribute("DBID"), ReadDbInfo(lzNode("MainDb")), ReadDbInfo(lzNode("ReportingDb")),
                                           lzNode.GetAttribute("PluginsMasterDir"), lzNode.GetAttribute("ItemLibrary"),
                                           lzNode.GetAttribute("SchedulerUserID"), Boolean.Parse(lzNode.GetAttribute("IsEnabled")),
                                           Boolean.Parse(lzNode.GetAttribute("IsIndexed")), lzNode.GetAttribute("IndexDir"),
                                           lzNode.GetAttribute("Description"),
                                           New WorkingCalendar(lzCalendar.GetAttribute("WorkingDays"),
                                                               New CimeraTime(lzCalendar.GetAttribute("WorkingHoursStart")),
                                                               New CimeraTime(lzCalendar.GetAttribute("WorkingHoursEnd")),
                                                               lzCalendar.GetAttribute("Holidays")),
                                           Boolean.Parse(lzNode.GetAttribute("IsReportingDbEnabled")), lzNode.GetAttribute("WebUrl")))
            Next
        Catch ex As Exception
            Return rzErr.AddError(New CimeraError("CDC001E", "The database configuration file " & ConfigFile & " could not be read: " & ex.Message,
                                                  ex.ToString, 8, 0))
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Writes CimeraDbs to the config file, making its folder when needed. Returns 0, or 8
    ''' (CDC002E) when the file can't be written.
    ''' </summary>
    Public Function SaveDBConfig(ByVal rzErr As ErrorInfo) As Integer
        Try
            Dim lzDoc As New XmlDocument
            Dim lzRoot As XmlElement = AddElement(lzDoc, "CimeraDBConfig")
            For Each lzDb As CimeraDb In CimeraDbs
                Dim lzNode As XmlElement = AddElement(lzRoot, "CimeraDb", "DBID", lzDb.DBID, "PluginsMasterDir", lzDb.PluginsMasterDir,
                                                      "ItemLibrary", lzDb.ItemLibrary, "SchedulerUserID", lzDb.SchedulerUserID,
                                                      "IsEnabled", lzDb.IsEnabled, "IsIndexed", lzDb.IsIndexed, "IndexDir", lzDb.IndexDir,
                                                      "Description", lzDb.Description, "IsReportingDbEnabled", lzDb.IsReportingDbEnabled,
                                                      "WebUrl", lzDb.WebUrl)
                WriteDbInfo(lzNode, "MainDb", lzDb.MainDb)
                WriteDbInfo(lzNode, "ReportingDb", lzDb.ReportingDb)
                AddElement(lzNode, "WorkingCalendar", "WorkingDays", lzDb.WorkingCalendar.WorkingDays,
                           "WorkingHoursStart", lzDb.WorkingCalendar.WorkingHoursStart.ShortTime,
                           "WorkingHoursEnd", lzDb.WorkingCalendar.WorkingHoursEnd.ShortTime,
                           "Holidays", lzDb.WorkingCalendar.GetHolidaysList)
            Next
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(ConfigFile))
            ' XmlWriter keeps line breaks inside attribute values (as character references).
            Using lzWriter As XmlWriter = XmlWriter.Create(ConfigFile, New XmlWriterSettings With {.Indent = True})
                lzDoc.Save(lzWriter)
            End Using
        Catch ex As Exception
            Return rzErr.AddError(New CimeraError("CDC002E", "The database configuration file " & ConfigFile & " could not be written: " & ex.Message,
                                                  ex.ToString, 8, 0))
        End Try
        Return 0
    End Function

    Private Shared Function ReadDbInfo(ByVal rzNode As XmlElement) As DbInfo
        If rzNode Is Nothing Then Return Nothing
        Return New DbInfo(rzNode.GetAttribute("DBName"), CType([Enum].Parse(GetType(DbInfo.DBSystemType), rzNode.GetAttribute("DBType")), DbInfo.DBSystemType),
                          CType([Enum].Parse(GetType(DbInfo.DBConnectionType), rzNode.GetAttribute("ConnectionType")), DbInfo.DBConnectionType),
                          Boolean.Parse(rzNode.GetAttribute("Unicode")), rzNode.GetAttribute("ConnectionString"), rzNode.GetAttribute("Owner"),
                          rzNode.GetAttribute("DBUpdateUserid"), rzNode.GetAttribute("DBUpdatePassword"), rzNode.GetAttribute("DBUpdateUseridSource"),
                          rzNode.GetAttribute("DBQueryUserid"), rzNode.GetAttribute("DBQueryPassword"), rzNode.GetAttribute("DBQueryUseridSource"))
    End Function

    Private Shared Sub WriteDbInfo(ByVal rzParent As XmlElement, ByVal rstrName As String, ByVal rzDbInfo As DbInfo)
        If rzDbInfo Is Nothing Then Return
        AddElement(rzParent, rstrName, "DBName", rzDbInfo.DBName, "DBType", rzDbInfo.DBType, "ConnectionType", rzDbInfo.ConnectionType,
                   "Unicode", rzDbInfo.Unicode, "ConnectionString", rzDbInfo.ConnectionString, "Owner", rzDbInfo.Owner,
                   "DBUpdateUserid", rzDbInfo.DBUpdateUserid, "DBUpdatePassword", rzDbInfo.DBUpdatePassword,
                   "DBUpdateUseridSource", rzDbInfo.DBUpdateUseridSource, "DBQueryUserid", rzDbInfo.DBQueryUserid,
                   "DBQueryPassword", rzDbInfo.DBQueryPassword, "DBQueryUseridSource", rzDbInfo.DBQueryUseridSource)
    End Sub

    ''' <summary>Appends an element with the given name/value attribute pairs; enums are written by name.</summary>
    Private Shared Function AddElement(ByVal rzParent As XmlNode, ByVal rstrName As String, ByVal ParamArray rzAttributes() As Object) As XmlElement
        Dim lzElement As XmlElement = If(TryCast(rzParent, XmlDocument), rzParent.OwnerDocument).CreateElement(rstrName)
        For lintIndex As Integer = 0 To rzAttributes.Length - 1 Step 2
            lzElement.SetAttribute(CStr(rzAttributes(lintIndex)), Convert.ToString(rzAttributes(lintIndex + 1), Globalization.CultureInfo.InvariantCulture))
        Next
        rzParent.AppendChild(lzElement)
        Return lzElement
    End Function

End Class

''' <summary>The definitions of CimeraDB.Config.</summary>
Public Class CimeraDbList
    Inherits List(Of CimeraDb)

    ''' <summary>True when a definition has this DBID, whatever its letter case.</summary>
    Public Overloads Function Exists(ByVal rstrDBID As String) As Boolean
        Return Exists(Function(lzDb) String.Equals(lzDb.DBID, rstrDBID, StringComparison.OrdinalIgnoreCase))
    End Function

End Class
