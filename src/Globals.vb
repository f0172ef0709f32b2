' Starts the utilities application and holds the process-wide state that its forms and upgraders
' read. main fills the path globals, loads the database configuration, builds the schema level
' list, then shows the databases form and runs a message loop that has no main form, so the loop
' ends only when Application.Exit is called. Any exception that escapes main or is raised on the
' UI thread goes to CimeraUnhandledException, which reports it and exits.
Imports ZalvaRen.Cimera.Server

Module Globals
    Public Const gcstrVersion As String = "4.4"
    Public gzCimeraDbConfigMgr As Server.CimeraDbConfigManager

    ''' <summary>
    ''' Known schema levels in order; the last entry is used elsewhere as the upgrade target and as
    ''' the default selection.
    ''' </summary>
    Public Const gcstrSchemaList = "4.0.0,5.0.0,5.1.0,5.1.1,5.2.0,6.0.0,7.0.0,8.0.0,8.0.1,9.0.0,9.1.0"

    Public gzSchemas As Common.SchemaLevelList

    Public gstrCimeraAppDataServerDir As String
    Public gstrConfigFile As String

    Public gstrMetaDataPath As String
    Public gstrSchemaPath As String
    Public gstrReportingSchemaPath As String

    Public gzServerUtilsSettings As Common.CimeraSettings

    Public Const gcstrMessageArchiveSubDir As String = "Cimera\Cimera Message Archive"
    Public Const gcstrTempErrors As String = "Cimera\TempErrors"

    Public Const gcstrUserManualAddress As String = "http://www.vendor.example/manuals/cimera/4.4/installationguide/index.html?cimera_server_utilities.htm"


    <STAThread()> _
    Public Sub main()
        Try
            Dim lzErr As Common.ErrorInfo
            Dim lintRetVal As Integer

            ' The config file is read from the machine-wide application data folder, not from the
            ' user profile.
            gstrCimeraAppDataServerDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ZalvaRen\Cimera\Server\"
            gstrConfigFile = gstrCimeraAppDataServerDir & "CimeraDB.Config"

            gzServerUtilsSettings = New Common.CimeraSettings("CimeraServerUtils.Config")
            gzCimeraDbConfigMgr = New CimeraDbConfigManager
            lzErr = New Common.ErrorInfo
            lintRetVal = gzCimeraDbConfigMgr.LoadDBConfig(lzErr)

            ' Codes 1 to 4 are reported but startup continues; above 4 the program ends before any
            ' form is shown.
            If lintRetVal > 0 Then
                Form_ErrorDisplay.Display(lzErr)
            End If
            If lintRetVal > 4 Then
                Return
            End If

            ' Both schema folders resolve against the working directory at startup, not the
            ' executable's folder.
            gstrSchemaPath = Environment.CurrentDirectory & "\Schema"
            gstrReportingSchemaPath = Environment.CurrentDirectory & "\Reporting Schema"
            gstrMetaDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ZalvaRen\Cimera\Server Utilities\"

            gzSchemas = New Common.SchemaLevelList(gcstrSchemaList)
            AddHandler Application.ThreadException, AddressOf OnThreadException
            Dim frmMain As New Form_Databases
            frmMain.Show()

            ' Run has no form argument, so closing a window does not end the loop; only
            ' Application.Exit does.
            Application.Run()
        Catch ex As Exception
            CimeraUnhandledException(ex)
        End Try
    End Sub

    Public Sub OnThreadException(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
        CimeraUnhandledException(e.Exception)
    End Sub

    Public Sub CimeraUnhandledException(ex As Exception)
        Dim zCimeraErr As Common.CimeraError = CimeraUtilError.CSU021(ex)

        ' If the error form itself fails, a plain message box shows the same text; Finally exits
        ' in both cases.
        Try
            Form_ErrorDisplay.Display(zCimeraErr)
        Catch ex2 As Exception
            MsgBox(zCimeraErr.MessageText & vbCrLf & vbCrLf & zCimeraErr.Diagnostics)
        Finally
            Application.Exit()
        End Try
    End Sub

End Module
