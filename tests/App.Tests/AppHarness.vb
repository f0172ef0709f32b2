''' <summary>
''' Sets the program up as Globals.main does, with its configuration, the database folder and the
''' metadata folder in a temporary folder, and works its main window as a user would.
''' </summary>
Friend Module AppHarness

    Public ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath, "CimeraAppTests")

    Public Sub SetUpGlobals(ByVal ParamArray rzCimeraDbs() As CimeraDb)
        If Directory.Exists(TempFolder) Then Directory.Delete(TempFolder, True)
        Directory.CreateDirectory(Path.Combine(TempFolder, "MetaData"))
        gzSchemas = New SchemaLevelList(gcstrSchemaList)
        gstrSchemaPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema")
        gstrCimeraAppDataServerDir = TempFolder & "/"
        gstrMetaDataPath = Path.Combine(TempFolder, "MetaData")
        gzCimeraDbConfigMgr = New CimeraDbConfigManager With {.ConfigFile = Path.Combine(TempFolder, "CimeraDB.Config")}
        gzCimeraDbConfigMgr.CimeraDbs.AddRange(rzCimeraDbs)
    End Sub

    ''' <summary>A definition of the stand-in database, as the program keeps it.</summary>
    Public Function NewCimeraDb(ByVal rstrDBID As String, Optional ByVal rzDbInfo As DbInfo = Nothing, Optional ByVal rblnEnabled As Boolean = True) As CimeraDb
        Return New CimeraDb(rstrDBID, If(rzDbInfo, NewDbInfo()), Nothing, "", TempFolder, "", rblnEnabled, False, "", "Test database " & rstrDBID,
                            New WorkingCalendar("MTWTFXX", New CimeraTime("08:00"), New CimeraTime("18:00"), ""), False, "")
    End Function

    ''' <summary>The main window's row of a database: its status and schema level.</summary>
    Public Function Row(ByVal rzForm As Form_Databases, ByVal rstrDBID As String) As String
        Dim zItem As ListViewItem = rzForm.lvwDatabases.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = rstrDBID)
        Return zItem.SubItems(1).Text & " " & zItem.SubItems(2).Text
    End Function

    ''' <summary>Selects the database's row and clicks the Database menu entry whose text starts with rstrEntry.</summary>
    Public Sub ClickMenu(ByVal rzForm As Form_Databases, ByVal rstrEntry As String, Optional ByVal rstrDBID As String = Nothing)
        If rstrDBID IsNot Nothing Then
            rzForm.lvwDatabases.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = rstrDBID).Selected = True
        End If
        rzForm.mnuDatabase.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text.Replace("&", "").StartsWith(rstrEntry)).PerformClick()
    End Sub

End Module
