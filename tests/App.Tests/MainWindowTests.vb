''' <summary>
''' The start, an unhandled exception, and the main window's own jobs: a new JET database,
''' initialising a database and importing a metadata package.
''' </summary>
Public Class MainWindowTests

    ''' <summary>Runs the program's start; each run registers its exception handler once more.</summary>
    Private Shared Sub RunMain()
        ' Removing the handler after every run, even when main throws, stops handlers left by
        ' earlier runs from reacting to later tests' exceptions.
        Try
            Globals.main()
        Finally
            RemoveHandler Application.ThreadException, AddressOf Globals.OnThreadException
        End Try
    End Sub

    ''' <summary>Runs rzAction with CimeraDB.Config where the program keeps it, then puts back what was there.</summary>
    Private Shared Sub WithConfigFile(ByVal rzAction As Action(Of String))
        ' A new manager's ConfigFile is the program's own location, not the temporary one
        ' SetUpGlobals sets, because Globals.main reads from there.
        Dim zstrFile As String = New CimeraDbConfigManager().ConfigFile
        Dim zstrSaved As String = If(File.Exists(zstrFile), File.ReadAllText(zstrFile), Nothing)
        Try
            rzAction(zstrFile)
        Finally
            ' Deleting restores the absence of the file when none existed before; the Finally does
            ' this even after a failed assert.
            If zstrSaved Is Nothing Then File.Delete(zstrFile) Else File.WriteAllText(zstrFile, zstrSaved)
        End Try
    End Sub

    Private Shared Function InitialisedAt(ByVal rstrLevel As String) As DBAccessor
        ' Loads the schema at the given level and initialises through a new accessor, and both
        ' calls must return 0. The accessor is returned still in use, and callers disconnect it.
        CleanDatabase()
        Dim zSchema As DBSchema = Nothing
        Dim zAccessor As DBAccessor = NewAccessor()
        Assert.Equal(0, DBSchema.LoadSchema(gstrSchemaPath, New SchemaLevel(rstrLevel), zSchema, New ErrorInfo))
        Assert.Equal(0, New DBAdministrator(zAccessor).InitialiseDatabase(zSchema, New SchemaLevel(rstrLevel), New ErrorInfo))
        Return zAccessor
    End Function

    <Fact>
    Public Sub StartListsTheDatabasesWithTheirStatusAndStopsOnAnUnreadableConfig()
        SetUpGlobals()
        ' LIVE uses the default DbInfo, so it is reached and lists as Stopped at 9.1.0.
        InitialisedAt("9.1.0").Disconnect(New ErrorInfo)
        Dim zNoQuery As DbInfo = NewDbInfo()
        ' With the wrong query password, GONE and GONE2 can't be reached.
        zNoQuery.DBQueryPassword = "wrong"
        WithConfigFile(Sub(rstrFile)
                           Dim zManager As New CimeraDbConfigManager
                           zManager.CimeraDbs.AddRange({NewCimeraDb("LIVE"), NewCimeraDb("OFF", rblnEnabled:=False), NewCimeraDb("GONE", zNoQuery), NewCimeraDb("GONE2", zNoQuery)})
                           Assert.Equal(0, zManager.SaveDBConfig(New ErrorInfo))
                           Dim zRows As New List(Of String)
                           Using zDriver As New UiDriver
                               zDriver.AcceptErrorDisplay().Answer(Of Form_Databases)(Sub(f)
                                                                                          zRows.AddRange({"LIVE", "OFF", "GONE"}.Select(Function(id) Row(f, id)))
                                                                                          f.Close()
                                                                                      End Sub)
                               RunMain()
                               zDriver.Verify()
                               ' Disabled and uncontactable rows show no schema level, hence the
                               ' trailing space.
                               Assert.Equal({"Stopped 9.1.0", "Disabled ", "Uncontactable "}, zRows)
                               ' Two uncontactable definitions still give a single CSU003W
                               ' display, so start's failures are gathered into one message.
                               Assert.StartsWith("CSU003W", zDriver.Shown.Single)
                           End Using

                           ' A truncated file can't be parsed, so start must report it by name and
                           ' leave no window open.
                           File.WriteAllText(rstrFile, "<CimeraDBConfig><CimeraDb")
                           Using zDriver As New UiDriver
                               zDriver.AcceptErrorDisplay()
                               RunMain()
                               zDriver.Verify()
                               Assert.Contains("CimeraDB.Config", zDriver.Shown.Single)
                               Assert.Empty(Application.OpenForms)
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub AnExceptionOnTheUiThreadIsShownAsCSU021AndEndsTheProgram()
        WithConfigFile(Sub(rstrFile)
                           File.Delete(rstrFile)
                           Using zDriver As New UiDriver
                               zDriver.Answer(Of Form_Databases)(Sub(f)
                                                     ' The handler throws while painting on the UI
                                                     ' thread, and Invalidate makes that paint happen.
                                                     AddHandler f.lvwDatabases.Paint, Sub() Throw New InvalidOperationException("Broken handler")
                                                     f.lvwDatabases.Invalidate()
                                                 End Sub).AcceptErrorDisplay()
                               RunMain()
                               zDriver.Verify()
                               Assert.StartsWith("CSU021C", zDriver.Shown.Single)
                               Assert.Contains("Broken handler", zDriver.Shown.Single)
                               ' No form is left open afterwards, so the exception ended the
                               ' program.
                               Assert.Empty(Application.OpenForms)
                           End Using
                       End Sub)
    End Sub

    <Fact>
    Public Sub CreateJetDatabaseMakesTheFileAndAsksBeforeReplacingIt()
        SetUpGlobals()
        ' The name is typed as Sales.MDB, but both the file and the message are checked as
        ' Sales.mdb.
        Dim zstrFile As String = Path.Combine(TempFolder, "Sales.mdb")
        Dim zFill As Action(Of Form_CreateAccessDB) = Sub(f)
                                                          f.optLocation.Value = "USERSPECIFIED"
                                                          f.txtFilePath.Text = TempFolder
                                                          f.txtDBName.Text = "Sales.MDB"
                                                          f.cmdOK.PerformClick()
                                                      End Sub
        Using zForm As New Form_Databases, zDriver As New UiDriver
            zForm.Show()
            zDriver.Answer(zFill).AcceptErrorDisplay()
            ClickMenu(zForm, "Create JET")
            Assert.StartsWith("CSU002I", zDriver.Shown(0))
            Assert.Contains("Sales.mdb", zDriver.Shown(0))
            Assert.True(File.Exists(zstrFile))

            ' The same answers now meet an existing file, so a replace prompt appears. Answering
            ' No brings the form back, and the test cancels it.
            zDriver.Answer(zFill).AnswerMessageBox("No").Answer(Of Form_CreateAccessDB)(Sub(f) f.cmdCancel.PerformClick())
            ClickMenu(zForm, "Create JET")
            zDriver.Verify()
            Assert.StartsWith("Database already exists. Do you want to replace it?", zDriver.Shown(1))
            ' Only the first message and the prompt were recorded, so refusing the replace showed
            ' nothing more.
            Assert.Equal(2, zDriver.Shown.Count)
        End Using
    End Sub

    <Fact>
    Public Sub InitialiseMakesTheChosenLevelAndIsRefusedOnceDone()
        CleanDatabase()
        SetUpGlobals(NewCimeraDb("LIVE"))
        Using zForm As New Form_Databases, zDriver As New UiDriver
            zForm.Show()
            ' A cleaned database lists as Uninitialised, with no schema level.
            Assert.Equal("Uninitialised ", Row(zForm, "LIVE"))
            zDriver.Answer(Of Form_GetAdminUserPass)(Sub(f) f.cmdOK.PerformClick()) _
                .Answer(Of Form_SelectSchemaLevel)(Sub(f)
                                                       ' Value matches on DataValue, so the item is found
                                                       ' by its display text and its DataValue is assigned.
                                                       f.cboSchema.Value = f.cboSchema.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) i.DisplayText = "8.0.1").DataValue
                                                       f.cmdSelect.PerformClick()
                                                   End Sub) _
                .AcceptErrorDisplay()
            ClickMenu(zForm, "Initialise", "LIVE")
            Assert.StartsWith("CSU006I Database 'LIVE' initialised with schema 8.0.1", zDriver.Shown(0))
            Assert.Equal("Stopped 8.0.1", Row(zForm, "LIVE"))
            ' Rows joins each row's columns with a bar, and SYS must record the chosen level.
            Assert.Equal({"8.0.1|0"}, Rows("SELECT SYSDBSchema,SYSStatus FROM SYS"))

            ' A second Initialise must be refused at once, so only a message is expected this
            ' time.
            zDriver.AcceptErrorDisplay()
            ClickMenu(zForm, "Initialise", "LIVE")
            zDriver.Verify()
            Assert.StartsWith("CSU033E The operation 'Initialise' is not valid for a database at status 'Stopped'", zDriver.Shown(1))
        End Using
    End Sub

    <Fact>
    Public Sub ImportWritesThePackageObjectsIntoMTDAndGreysOtherLevels()
        SetUpGlobals(NewCimeraDb("LIVE"))
        Dim zAccessor As DBAccessor = InitialisedAt("9.1.0")
        ' A row for STA:OPEN exists beforehand, so the import must replace it rather than add a
        ' second one.
        Execute(zAccessor, "INSERT INTO MTD (MTDObjID,MTDData) VALUES ('STA:OPEN','old')")
        zAccessor.Disconnect(New ErrorInfo)
        File.WriteAllText(Path.Combine(gstrMetaDataPath, "core.xml"), "<MetaDataPackage Name=""Core"" SchemaLevel=""9.0.0"">" &
                          "<Status_8_0_1><ObjID>STA:OPEN</ObjID><Name>Open</Name></Status_8_0_1>" &
                          "<ItemType><ObjID>TYP:PUMP</ObjID><Name>Pump</Name></ItemType></MetaDataPackage>")
        File.WriteAllText(Path.Combine(gstrMetaDataPath, "old.xml"), "<MetaDataPackage Name=""Old"" SchemaLevel=""8.0.1"" />")
        ' The database is at 9.1.0. Core is at 9.0.0, Old at 8.0.1, and Bad is malformed XML.
        File.WriteAllText(Path.Combine(gstrMetaDataPath, "bad.xml"), "<MetaDataPackage Name=""Bad""")
        Dim zGrey As New List(Of String)
        Using zForm As New Form_Databases, zDriver As New UiDriver
            zForm.Show()
            zDriver.AcceptErrorDisplay().Answer(Of Form_SelectPackage)(Sub(f)
                                                                           ' Items listed with no Tag are the greyed packages,
                                                                           ' and only Old is expected among them.
                                                                           zGrey.AddRange(f.lvwPackages.Items.Cast(Of ListViewItem).Where(Function(i) i.Tag Is Nothing).Select(Function(i) i.Text))
                                                                           f.lvwPackages.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Core").Selected = True
                                                                           f.cmdSelect.PerformClick()
                                                                       End Sub).AcceptErrorDisplay()
            ClickMenu(zForm, "Import", "LIVE")
            zDriver.Verify()
            ' Bad's failure is recorded first, before the import's own message.
            Assert.StartsWith("CSU015E", zDriver.Shown(0))
            Assert.Equal({"Old"}, zGrey)
            Assert.StartsWith("CSU016I MetaData package 'Core' imported", zDriver.Shown(1))
            ' Each package element is stored whole under its ObjID, and the earlier STA:OPEN data
            ' is gone.
            Assert.Equal({"STA:OPEN|<Status_8_0_1><ObjID>STA:OPEN</ObjID><Name>Open</Name></Status_8_0_1>", "TYP:PUMP|<ItemType><ObjID>TYP:PUMP</ObjID><Name>Pump</Name></ItemType>"},
                         Rows("SELECT MTDObjID,MTDData FROM MTD ORDER BY MTDObjID"))
        End Using
    End Sub

End Class
