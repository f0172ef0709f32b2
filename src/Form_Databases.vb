Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server

''' <summary>
''' The main window: lists the database definitions of CimeraDB.Config with their status and offers
''' the operations on them. Closing it ends the program.
''' </summary>
Public Class Form_Databases
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each row's Tag holds its DatabaseEntry, and mnuOperation_Click reads the selected row's Tag,
    ''' so every row RefreshList adds must carry one.
    ''' </summary>
    Friend WithEvents lvwDatabases As New ListView
    Friend mnuMain As New MainMenu
    Friend mnuDatabase As New MenuItem("&Database")

    ''' <summary>The operations that act on the selected database.</summary>
    Friend Enum Operation
        ''' <summary>
        ''' Each value travels as the Tag of a TaggedMenuItem. IsAllowed restricts Initialise,
        ''' UpgradeSchema and ImportPackage by status; Update and Display fall through to its
        ''' default of True.
        ''' </summary>
        Update
        Display
        Initialise
        UpgradeSchema
        ImportPackage
    End Enum

    ''' <summary>What a row of the list stands for.</summary>
    Friend Class DatabaseEntry
        ''' <summary>
        ''' This is the same object that sits in gzCimeraDbConfigMgr.CimeraDbs, because RefreshList
        ''' passes the loop variable to ReadEntry; the Update branch relies on that to find the slot
        ''' to replace.
        ''' </summary>
        Public CimeraDb As CimeraDb
        Public Status As DbStatus
        ''' <summary>
        ''' Stays Nothing unless a SYS row was read, so rows that are Disabled, Uncontactable or
        ''' Uninitialised show a blank schema level.
        ''' </summary>
        Public SchemaLevel As SchemaLevel
    End Class

    Public Sub New()
        Me.Text = "Cimera Server Utilities " & gcstrVersion
        Me.Icon = CType(New System.ComponentModel.ComponentResourceManager(GetType(Form_Databases)).GetObject("$this.Icon"), Icon)
        Me.ClientSize = New Size(640, 360)

        lvwDatabases.Dock = DockStyle.Fill
        lvwDatabases.View = View.Details
        lvwDatabases.FullRowSelect = True
        ' With MultiSelect off at most one row is selected, which lets mnuOperation_Click take
        ' SelectedItems(0) as the only target.
        lvwDatabases.MultiSelect = False
        ' Keeps the chosen row highlighted while a modal dialog opened from the menu has the
        ' focus.
        lvwDatabases.HideSelection = False
        lvwDatabases.Columns.Add("Database ID", 120)
        lvwDatabases.Columns.Add("Status", 100)
        lvwDatabases.Columns.Add("Schema Level", 90)
        lvwDatabases.Columns.Add("Description", 300)
        Me.Controls.Add(lvwDatabases)

        ' Create, Create JET Database and Exit need no selected row, so they are plain items with
        ' their own handlers. The five tagged entries all share mnuOperation_Click and differ only
        ' by the Operation in their Tag.
        mnuDatabase.MenuItems.Add(New MenuItem("&Create...", AddressOf mnuCreate_Click))
        mnuDatabase.MenuItems.Add(New TaggedMenuItem("&Update...", AddressOf mnuOperation_Click, Operation.Update))
        mnuDatabase.MenuItems.Add(New TaggedMenuItem("Dis&play", AddressOf mnuOperation_Click, Operation.Display))
        mnuDatabase.MenuItems.Add("-")
        mnuDatabase.MenuItems.Add(New MenuItem("Create &JET Database...", AddressOf mnuCreateJetDB_Click))
        mnuDatabase.MenuItems.Add(New TaggedMenuItem("&Initialise...", AddressOf mnuOperation_Click, Operation.Initialise))
        mnuDatabase.MenuItems.Add(New TaggedMenuItem("Upgrade &Schema...", AddressOf mnuOperation_Click, Operation.UpgradeSchema))
        mnuDatabase.MenuItems.Add(New TaggedMenuItem("Import &MetaData Package...", AddressOf mnuOperation_Click, Operation.ImportPackage))
        mnuDatabase.MenuItems.Add("-")
        mnuDatabase.MenuItems.Add(New MenuItem("E&xit", AddressOf mnuExit_Click))
        mnuMain.MenuItems.Add(mnuDatabase)
        Me.Menu = mnuMain

        ' The list is filled in the constructor, so every enabled definition is contacted, and
        ' CSU003 may appear, before the window is first shown.
        RefreshList()
    End Sub

    ''' <summary>
    ''' Lists every definition with its status. A database that can't be reached is listed
    ''' Uncontactable, and CSU003 is shown once for all of them.
    ''' </summary>
    Friend Sub RefreshList()
        ' Gathered across the loop so that CSU003 is shown once after the list is built rather
        ' than once per unreachable database.
        Dim zblnUncontactable As Boolean = False

        ' Clearing first stops a refresh from adding every row a second time.
        lvwDatabases.Items.Clear()
        For Each zCimeraDb As CimeraDb In gzCimeraDbConfigMgr.CimeraDbs
            Dim zEntry As DatabaseEntry = ReadEntry(zCimeraDb)
            Dim zItem As New ListViewItem(zCimeraDb.DBID)
            zItem.SubItems.Add(zEntry.Status.ToString)
            zItem.SubItems.Add(If(zEntry.SchemaLevel Is Nothing, "", zEntry.SchemaLevel.ToString))
            zItem.SubItems.Add(zCimeraDb.Description)
            zItem.Tag = zEntry
            lvwDatabases.Items.Add(zItem)
            zblnUncontactable = zblnUncontactable OrElse zEntry.Status = DbStatus.Uncontactable
        Next

        If zblnUncontactable Then
            Form_ErrorDisplay.Display(CimeraUtilError.CSU003)
        End If
    End Sub

    ''' <summary>
    ''' Reads a database's status through its query login: Disabled, Uncontactable, Uninitialised
    ''' when it has no SYS table, otherwise the status its SYS row holds.
    ''' </summary>
    Private Shared Function ReadEntry(ByVal rzCimeraDb As CimeraDb) As DatabaseEntry
        ' Starts as Disabled, so a definition that is not enabled returns at once without any
        ' connection attempt.
        Dim zEntry As New DatabaseEntry With {.CimeraDb = rzCimeraDb, .Status = DbStatus.Disabled}
        If Not rzCimeraDb.IsEnabled Then
            Return zEntry
        End If

        Dim zDBAccessor As New DBAccessor(rzCimeraDb.MainDb, DBAccessor.ConnectionMode.Query)
        ' A return above 4 counts as failure, as with the other DBAccessor and admin calls in this
        ' class. On this path no Disconnect is made.
        If zDBAccessor.Connect(New ErrorInfo) > 4 Then
            zEntry.Status = DbStatus.Uncontactable
            Return zEntry
        End If

        Dim zStatus As CimeraStatus = Nothing
        ' Any failure to read the status row is reported as Uninitialised, whatever its cause.
        If SystemStatusControl.GetSystemStatus(zDBAccessor, zStatus, New ErrorInfo) > 4 Then
            zEntry.Status = DbStatus.Uninitialised
        Else
            zEntry.SchemaLevel = zStatus.DBSchemaLevel
            Select Case zStatus.Status
                Case CimeraStatus.DBStatus.kDBStatusStarted
                    zEntry.Status = DbStatus.Started
                Case CimeraStatus.DBStatus.kDBStatusPaused
                    zEntry.Status = DbStatus.Paused
                Case CimeraStatus.DBStatus.kDBStatusStopped
                    zEntry.Status = DbStatus.Stopped
                ' Any stored status outside Started, Paused and Stopped is shown as Corrupted.
                Case Else
                    zEntry.Status = DbStatus.Corrupted
            End Select
        End If
        ' The ErrorInfo is discarded, so a failing disconnect does not change the entry that is
        ' returned.
        zDBAccessor.Disconnect(New ErrorInfo)
        Return zEntry
    End Function

    Private Sub mnuCreate_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim zCimeraDb As CimeraDb = Nothing
            ' The new definition is added only on OK; the whole configuration is then saved and
            ' the list reloaded, which contacts every database again.
            If Form_Database.DisplayModal(Form_Database.DisplayMode.Create, zCimeraDb) = DialogResult.OK Then
                gzCimeraDbConfigMgr.CimeraDbs.Add(zCimeraDb)
                SaveAndRefresh()
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    Private Sub mnuCreateJetDB_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim zstrFilePath As String = ""
            Dim zstrDBName As String = ""
            If Form_CreateAccessDB.DisplayModal(zstrFilePath, zstrDBName) = DialogResult.OK Then
                ' Only a message naming the created file is shown; no definition is added and the
                ' list is not refreshed.
                Form_ErrorDisplay.Display(CimeraUtilError.CSU002(zstrFilePath))
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Closing raises FormClosed, whose handler ends the application.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Serves every entry that acts on the selected database; the entry's Tag names the operation.
    ''' An operation that the database's status does not allow is refused with CSU033.
    ''' </summary>
    Private Sub mnuOperation_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' With no row selected every tagged entry does nothing and shows no message.
            If lvwDatabases.SelectedItems.Count = 0 Then
                Return
            End If
            Dim zMenuItem As TaggedMenuItem = DirectCast(sender, TaggedMenuItem)
            Dim zEntry As DatabaseEntry = DirectCast(lvwDatabases.SelectedItems(0).Tag, DatabaseEntry)
            Dim zOperation As Operation = DirectCast(zMenuItem.Tag, Operation)

            If Not IsAllowed(zOperation, zEntry.Status) Then
                ' The caption, stripped of "&" and "...", names the refused operation; for example
                ' "Upgrade &Schema..." becomes "Upgrade Schema".
                Form_ErrorDisplay.Display(CimeraUtilError.CSU033(zMenuItem.Text.Replace("&", "").Replace("...", ""), zEntry.Status))
                Return
            End If

            Select Case zOperation
                Case Operation.Update
                    ' Starts as the stored definition so the dialog opens filled with it; after OK
                    ' it holds the edited definition.
                    Dim zCimeraDb As CimeraDb = zEntry.CimeraDb
                    If Form_Database.DisplayModal(Form_Database.DisplayMode.Update, zCimeraDb) = DialogResult.OK Then
                        ' The edited definition goes into the slot where the original object sits,
                        ' so the order of the configured definitions is kept.
                        gzCimeraDbConfigMgr.CimeraDbs(gzCimeraDbConfigMgr.CimeraDbs.IndexOf(zEntry.CimeraDb)) = zCimeraDb
                        SaveAndRefresh()
                    End If
                Case Operation.Display
                    ' Display never saves, so the configuration and the list are left as they are.
                    Form_Database.Display(zEntry.CimeraDb)
                Case Operation.Initialise
                    InitialiseDatabase(zEntry)
                Case Operation.UpgradeSchema
                    UpgradeDatabase(zEntry)
                Case Operation.ImportPackage
                    ImportPackage(zEntry)
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    ''' <summary>Definitions can always be updated and displayed; the rest need the right status.</summary>
    Friend Shared Function IsAllowed(ByVal reOperation As Operation, ByVal reStatus As DbStatus) As Boolean
        ' Initialise needs Uninitialised, and UpgradeSchema and ImportPackage need Stopped. For
        ' example, UpgradeSchema on a Started database returns False and is refused with CSU033.
        Select Case reOperation
            Case Operation.Initialise
                Return reStatus = DbStatus.Uninitialised
            Case Operation.UpgradeSchema, Operation.ImportPackage
                Return reStatus = DbStatus.Stopped
        End Select
        Return True
    End Function

    Private Sub SaveAndRefresh()
        Dim zErr As New ErrorInfo
        ' Unlike the other calls here, any return above 0 is shown. The list is reloaded even when
        ' saving fails, so it still lists the definitions held in memory.
        If gzCimeraDbConfigMgr.SaveDBConfig(zErr) > 0 Then
            Form_ErrorDisplay.Display(zErr)
        End If
        RefreshList()
    End Sub

    ''' <summary>
    ''' Asks for the administrator's login, prefilled with the definition's update login, and
    ''' connects as it. Returns Nothing when cancelled or when the connection fails (shown).
    ''' </summary>
    Private Shared Function ConnectAsAdmin(ByVal rzCimeraDb As CimeraDb) As DBAccessor
        Dim zMain As DbInfo = rzCimeraDb.MainDb
        ' The update login is only a suggestion; whatever the user enters in the dialog replaces
        ' both values.
        Dim zstrUserid As String = zMain.DBUpdateUserid
        Dim zstrPassword As String = zMain.DBUpdatePassword
        If Form_GetAdminUserPass.DisplayModal(zstrUserid, zstrPassword) <> DialogResult.OK Then
            Return Nothing
        End If

        ' Copies the main database's connection details but puts the entered userid and password
        ' into both login slots.
        Dim zAdmin As New DbInfo(zMain.DBName, zMain.DBType, zMain.ConnectionType, zMain.Unicode, zMain.ConnectionString, zMain.Owner,
                                 zstrUserid, zstrPassword, "Administrator", zstrUserid, zstrPassword, "Administrator")
        zAdmin.CimeraDb = rzCimeraDb
        Dim zDBAccessor As New DBAccessor(zAdmin, DBAccessor.ConnectionMode.User)
        Dim zErr As New ErrorInfo
        ' On failure CSU009 is added after the connection's own errors, so both are shown in one
        ' display.
        If zDBAccessor.Connect(zErr) > 4 Then
            zErr.AddError(CimeraUtilError.CSU009)
            Form_ErrorDisplay.Display(zErr)
            Return Nothing
        End If
        Return zDBAccessor
    End Function

    Private Sub InitialiseDatabase(ByVal rzEntry As DatabaseEntry)
        ' Nothing means ConnectAsAdmin was cancelled or has already shown its error, so there is
        ' nothing more to report.
        Dim zDBAccessor As DBAccessor = ConnectAsAdmin(rzEntry.CimeraDb)
        If zDBAccessor Is Nothing Then
            Return
        End If
        ' The Try opens only once connected, so Finally disconnects and reloads the list on every
        ' later path, including a cancelled schema level dialog.
        Try
            Dim zSchemaLevel As SchemaLevel = Nothing
            Dim zSchema As DBSchema = Nothing
            If Form_SelectSchemaLevel.DisplayModal(zSchemaLevel, zSchema, rzEntry.CimeraDb.DBID) <> DialogResult.OK Then
                Return
            End If

            Dim zErr As New ErrorInfo
            If New DBAdministrator(zDBAccessor).InitialiseDatabase(zSchema, zSchemaLevel, zErr) > 4 Then
                Form_ErrorDisplay.Display(zErr)
            Else
                ' The success message names the database and the schema level that was chosen.
                Form_ErrorDisplay.Display(CimeraUtilError.CSU006(rzEntry.CimeraDb.DBID, zSchemaLevel.ToString))
            End If
        Finally
            zDBAccessor.Disconnect(New ErrorInfo)
            RefreshList()
        End Try
    End Sub

    Private Sub UpgradeDatabase(ByVal rzEntry As DatabaseEntry)
        Dim zDBAccessor As DBAccessor = ConnectAsAdmin(rzEntry.CimeraDb)
        If zDBAccessor Is Nothing Then
            Return
        End If
        Try
            Dim zErr As New ErrorInfo
            Dim zstrInitialLevel As String = ""
            Dim zstrFinalLevel As String = ""
            If SchemaUpgrader.UpgradeDB(zDBAccessor, zstrInitialLevel, zstrFinalLevel, zErr) > 4 Then
                ' CSU019 is added after the errors the upgrade recorded, and both are shown
                ' together.
                zErr.AddError(CimeraUtilError.CSU019)
                Form_ErrorDisplay.Display(zErr)
            Else
                ' Shown after what the upgrade gathered, such as its cancellation.
                zErr.AddError(CimeraUtilError.CSU017(rzEntry.CimeraDb.DBID, zstrInitialLevel, zstrFinalLevel))
                Form_ErrorDisplay.Display(zErr)
            End If
        Finally
            zDBAccessor.Disconnect(New ErrorInfo)
            RefreshList()
        End Try
    End Sub

    ''' <summary>
    ''' Writes each object of the chosen package into MTD under its ObjID, replacing a stored
    ''' object with the same ID, and reports what was written with CSU016.
    ''' </summary>
    Private Sub ImportPackage(ByVal rzEntry As DatabaseEntry)
        Dim zstrPath As String = ""
        Dim zstrPackageName As String = ""
        ' The package dialog receives the schema level read by the last refresh, which is Nothing
        ' when no SYS row was read.
        If Form_SelectPackage.DisplayModal(rzEntry.SchemaLevel, zstrPath, zstrPackageName) <> DialogResult.OK Then
            Return
        End If

        Dim zDoc As New XmlDocument
        Try
            ' Only XmlException is handled here; any other exception, such as one for a missing
            ' file, reaches the handler in mnuOperation_Click and is shown as CSU001.
            zDoc.Load(zstrPath)
        Catch ex As XmlException
            Form_ErrorDisplay.Display(CimeraUtilError.CSU015(zstrPath, ex))
            Return
        End Try

        Dim zErr As New ErrorInfo
        ' Unlike Initialise and Upgrade, the import connects with the stored MainDb details in
        ' User mode, without asking for an administrator login.
        Dim zDBAccessor As New DBAccessor(rzEntry.CimeraDb.MainDb, DBAccessor.ConnectionMode.User)
        If zDBAccessor.Connect(zErr) > 4 Then
            Form_ErrorDisplay.Display(zErr)
            Return
        End If
        Try
            Dim zstrReport As String = ImportObjects(zDBAccessor, zDoc, zErr)
            ' An empty package gives an empty report rather than Nothing, so CSU016 is still
            ' shown, with nothing listed.
            If zstrReport Is Nothing Then
                Form_ErrorDisplay.Display(zErr)
            Else
                Form_ErrorDisplay.Display(CimeraUtilError.CSU016(zstrPackageName, zstrReport))
            End If
        Finally
            zDBAccessor.Disconnect(New ErrorInfo)
        End Try
    End Sub

    ''' <summary>Returns the report, or Nothing when a write failed (recorded in rzErr).</summary>
    Friend Shared Function ImportObjects(ByVal rzDBAccessor As DBAccessor, ByVal rzDoc As XmlDocument, ByVal rzErr As ErrorInfo) As String
        Dim zReport As New System.Text.StringBuilder
        ' The stored IDs are read once, and this set decides for each object whether it is
        ' inserted or updated.
        Dim zExisting As New HashSet(Of String)
        Dim zReader As IDataReader = Nothing

        If rzDBAccessor.ExecuteQuery("SELECT MTDObjID FROM " & rzDBAccessor.GetTableRef("MTD"), zReader, False, "Form_Databases::ImportObjects", rzErr) > 4 Then
            Return Nothing
        End If
        While zReader.Read
            zExisting.Add(zReader.GetString(0))
        End While
        ' The reader is closed before any request runs on the same accessor.
        zReader.Close()

        ' Only the direct children of the root element are written; non-element nodes are skipped.
        For Each zNode As XmlNode In rzDoc.DocumentElement.ChildNodes
            If zNode.NodeType <> XmlNodeType.Element Then
                Continue For
            End If
            ' The ID is read from the object's own XML, and that same XML is stored as its data.
            Dim zstrObjID As String = New XMLSerializedObject(zNode.OuterXml).GetValue("ObjID")
            Dim zParms As New DBRequestParmList
            zParms.Add("MTDData", DbType.String, zNode.OuterXml)
            Dim zRequest As DBRequest
            If zExisting.Contains(zstrObjID) Then
                ' The request keeps zParms, so the key added after the SET list is built fills the
                ' WHERE clause's marker, which comes last.
                zRequest = New DBRequest_UPDATE(rzDBAccessor.DbInfo, "MTD", zParms, "MTDObjID=" & DBAccessor.GetParmMarker(rzDBAccessor.DbInfo, "MTDObjID"))
                zParms.Add("MTDObjID", DbType.String, zstrObjID)
                zReport.AppendLine("Replaced " & zstrObjID)
            Else
                zParms.Add("MTDObjID", DbType.String, zstrObjID)
                zRequest = New DBRequest_INSERT(rzDBAccessor.DbInfo, "MTD", zParms)
                zReport.AppendLine("Added " & zstrObjID)
            End If
            ' The loop stops at the first failed write and the report built so far is dropped.
            If rzDBAccessor.ExecuteRequest(zRequest, False, "Form_Databases::ImportObjects", rzErr) > 4 Then
                Return Nothing
            End If
            ' Adding the ID means a later object with the same ID in the same package is treated
            ' as a replacement: for a new ID "A" appearing twice, the report reads "Added A" and
            ' then "Replaced A".
            zExisting.Add(zstrObjID)
        Next
        Return zReport.ToString
    End Function

    ''' <summary>
    ''' Reads the name and schema level that a package's root element carries. A malformed file
    ''' lets its XmlException out.
    ''' </summary>
    Public Shared Sub GetXMLPackageRootAttributes(ByVal rstrFilePath As String, ByRef rstrSchemaLevel As String, ByRef rstrPackageName As String)
        Using zReader As XmlReader = XmlReader.Create(rstrFilePath)
            ' MoveToContent skips the declaration and any leading comments, so the attributes are
            ' read from the root element. A missing attribute yields Nothing.
            zReader.MoveToContent()
            rstrSchemaLevel = zReader.GetAttribute("SchemaLevel")
            rstrPackageName = zReader.GetAttribute("Name")
        End Using
    End Sub

    ''' <summary>
    ''' Runs however the window is closed, whether through the Exit entry or the window's close box.
    ''' </summary>
    Private Sub Form_Databases_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Globals.main runs the message loop without a main form, so only this ends the program.
        Application.Exit()
    End Sub

End Class
