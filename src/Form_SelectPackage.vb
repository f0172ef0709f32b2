Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports System.Xml

Public Class Form_SelectPackage

    ' This form displays a list of metadata packages from a given server directory
    ' and allows selection of those whose schema level matches the one supplied
    '
    Private mzSelectedXMLFilePath As String
    Private mzSelectedXMLPackageName As String

    Public Shared Function DisplayModal(ByVal zSchemaLevel As SchemaLevel, ByRef rstrXMLFilePath As String, ByRef rstrPackageName As String) As DialogResult
        'This function
        '
        'Displays the form modally and
        'Returns the result of the modal display (OK, Cancel)
        '
        'Parameters:
        'zSchemaLevel           - SchemaLevel of an existing CimeraServer - only available schema that match this level will be offered as options   
        'rstrXMLFilePath	    -   returns the path of the selected package file on OK
        'rstrPackageName		-   returns the name of the selected package on OK
        '
        Using zForm As New Form_SelectPackage
            zForm.Initialise(zSchemaLevel)
            Dim zDialogResult As DialogResult = zForm.ShowDialog()

            If zDialogResult = DialogResult.OK Then
                rstrXMLFilePath = zForm.mzSelectedXMLFilePath
                rstrPackageName = zForm.mzSelectedXMLPackageName
            End If
            Return zDialogResult
        End Using
    End Function


    Private Sub Initialise(ByVal zSchemaLevel As SchemaLevel)
        'This procedure
        '
        'displays all available schema definitions in the metadata directory;
        'only those that correspond to the CimeraServer schema level can be selected.
        '
        Dim zXMLFilePaths() As String

        ' Select starts disabled; only choosing a single row that carries a Tag enables it.
        cmdSelect.Enabled = False

        If Directory.Exists(gstrMetaDataPath) Then
            lvwPackages.Items.Clear()

            ' Get the XML package files
            zXMLFilePaths = Directory.GetFiles(gstrMetaDataPath, "*.xml")

            ' Write a list item for each package file
            For Each zXMLFilePath In zXMLFilePaths
                ' The file name is the text after the last backslash, e.g. "C:\Meta\a.xml" gives
                ' "a.xml".
                Dim zSplit() As String = zXMLFilePath.Split("\"c)
                Dim zXMLFileName As String = zSplit(zSplit.Length - 1)

                ' Only XmlException is caught here, so a malformed file is reported and skipped;
                ' any other exception ends the whole load.
                Try
                    Dim zstrPackageName As String = ""
                    Dim zstrSchemaLevel As String = ""

                    ' Get the schema of the package
                    Form_Databases.GetXMLPackageRootAttributes(zXMLFilePath, zstrSchemaLevel, zstrPackageName)
                    Dim zSchema As SchemaLevel = New SchemaLevel(zstrSchemaLevel)

                    ' Add an item for this package
                    Dim zlviItem As ListViewItem = New ListViewItem(zstrPackageName)
                    ' Only MetaDataLevel is compared, so the other two parts are shown as
                    ' wildcards, e.g. level 3 shows "3.*.*".
                    zlviItem.SubItems.Add(zSchema.MetaDataLevel & ".*.*")
                    zlviItem.SubItems.Add(zXMLFileName)

                    ' Non-matching rows get no Tag; a Nothing Tag is what keeps Select disabled
                    ' for them.
                    If zSchemaLevel.MetaDataLevel <> zSchema.MetaDataLevel Then
                        zlviItem.ForeColor = Color.Gray
                    Else
                        zlviItem.Tag = New TwoItemTag(zXMLFilePath, zstrPackageName)
                    End If

                    lvwPackages.Items.Add(zlviItem)

                Catch zException As Xml.XmlException
                    Form_ErrorDisplay.Display(CimeraUtilError.CSU015(zXMLFilePath, zException))

                End Try
            Next

            ResizeColumnsToFit()

        End If

    End Sub
    Private Sub ResizeColumnsToFit()
        'This procedure
        '
        'Resizes each column in lvwPackages so that it will
        '   completely fit
        '
        Dim zColumnhdr As ColumnHeader

        ' For each of the columns in the list view
        For Each zColumnhdr In lvwPackages.Columns

            ' Fit the column to the current width of the text
            zColumnhdr.Width = -1

            ' Check that the header text is not bigger than the found
            ' column width.  If it is then extend it to fit the header
            ' text
            Using zGraphics As Graphics = CreateGraphics()
                If zColumnhdr.Width < zGraphics.MeasureString(zColumnhdr.Text, Font).Width + 3 Then
                    ' Width -1 fits the widest item and -2 fits the header text; -2 is used only when
                    ' the items are narrower than the header plus a 3 pixel margin.
                    zColumnhdr.Width = -2
                End If
            End Using

        Next zColumnhdr

    End Sub
    Private Sub lvwPackages_DoubleClick(sender As Object, e As EventArgs) Handles lvwPackages.DoubleClick
        Try
            ' Double-click closes with OK only when Select is enabled, i.e. a single matching row
            ' is selected.
            If cmdSelect.Enabled Then
                'Transfer and Close
                Me.DialogResult = DialogResult.OK
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub
    Private Sub lvwPackages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwPackages.SelectedIndexChanged
        Try
            ' Several selected rows or a greyed row disable Select; the stored path and name keep
            ' their last values.
            If lvwPackages.SelectedItems.Count = 1 AndAlso
                    lvwPackages.SelectedItems(0).Tag IsNot Nothing Then
                mzSelectedXMLFilePath = DirectCast(lvwPackages.SelectedItems(0).Tag, TwoItemTag).PackageFilePath
                mzSelectedXMLPackageName = DirectCast(lvwPackages.SelectedItems(0).Tag, TwoItemTag).PackageName
                cmdSelect.Enabled = True
            Else
                cmdSelect.Enabled = False
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraUtilError.CSU001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Held in each matching row's Tag; the constructor takes the path first, unlike the field
    ''' order.
    ''' </summary>
    Private Structure TwoItemTag
        Public PackageName As String
        Public PackageFilePath As String

        Public Sub New(ByVal rstrPackageFilePath As String, ByVal rstrPackageName As String)
            PackageName = rstrPackageName
            PackageFilePath = rstrPackageFilePath
        End Sub
    End Structure

End Class
