' Copies data from the device's database to the SQL database, and reads scanned, repaired and
' disposed item lists from the device, all from one download button. btnDownload_Click takes the
' folder from txtOutput into the shared strExportPath and then runs the export steps in a fixed
' order. It finishes by dropping and re-opening the RAPI connection in x_rapi. Each step builds
' its own SQL text, fetches a DataSet through SQLCEReturnDataSet, and passes it to an insert
' routine where there is one. ExcelExport writes any DataSet to an Excel file by binding it to a
' hidden grid and handing that grid to the grid's Excel exporter.
Imports System.ComponentModel
Imports OpenNETCF.Desktop.Communication

Public Class frmDownload
    Private Sub frmDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The box starts with whatever strExportPath held when the form opened. btnDownload_Click
        ' writes this value back, so the folder used by the last download is offered again.
        Me.txtOutput.Text = strExportPath
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        '<------------------------------------------------------------------------------------------------------------------->            '<

        '<-                                                                                                               ->
        '<-  PURPOSE   : This button click event will close the form.                                                     ->
        '<-  ARGUMENT  : ByVal sender As System.Object, ByVal e As System.EventArgs                                       ->
        '<-  RETURN    : None.                                                                                            ->
        '<-                                                                                                               ->

        '<------------------------------------------------------------------------------------------------------------------->

        Me.Close()
    End Sub

    Public Sub ExcelExport(ByVal strExportPathAndFileName As String, ByVal dsExport As DataSet)
        '<------------------------------------------------------------------------------------------------------------------->            '<

        '<-                                                                                                               ->
        '<-  PURPOSE   : This subroutine will save the grid to an Excel file.                                             ->
        '<-  ARGUMENT  : ByVal strExportPathAndFileName As String, ByVal dsExport As DataSet                               ->
        '<-  RETURN    : None.                                                                                            ->
        '<-                                                                                                               ->

        '<------------------------------------------------------------------------------------------------------------------->
        Try

            ' Binding comes first because the exporter reads rows from the grid, not from the
            ' DataSet. The grid's current content is therefore whatever was bound last.
            UltraGrid2.DataSource = dsExport
            ' The exporter writes to the full path given. That path must already include the file
            ' name, because the folder in strExportPath alone is not enough.
            UltraGridExcelExporter1.Export(UltraGrid2, strExportPathAndFileName)

        Catch ex As Exception
            ' The failure is only shown to the user and is not rethrown, so a caller cannot tell
            ' whether the file was written.
            MsgBox("ExcelExportFailed" & " : " & ex.Message)
        End Try

    End Sub

    Private Sub ExportScannedItems()
        '<------------------------------------------------------------------------------------------------------------------->            '<

        '<-                                                                                                               ->
        '<-  PURPOSE   : This subroutine will read the Scanned items from the device database.                            ->
        '<-  ARGUMENT  : None.                                                                                            ->
        '<-  RETURN    : None.                                                                                            ->
        '<-                                                                                                               ->

        '<------------------------------------------------------------------------------------------------------------------->
        Dim dsExport As DataSet = Nothing
        Dim strSQL As String = ""
        ' Rows come from ScannedItems, so only items that were scanned are listed. Because the
        ' joins are inner joins, a scanned item whose location or description code has no match is
        ' left out. This query returns ItemNo, while the repaired and disposed queries return
        ' ItemID.
        strSQL = "SELECT Item.ItemNo,Description.DescriptionDescription,Location.LocationDescription,Item.ItemBarcode " & _
                  " From ScannedItems INNER JOIN Item ON ScannedItems.ScannedItemsItemID = Item.ItemID INNER JOIN Location ON Item.ItemLocationCode = Location.LocationCode INNER JOIN Description On Item.ItemDescriptionCode = Description.DescriptionCode"
        ' The result table is named "Scanned" inside the returned DataSet.
        dsExport = SQLCEReturnDataSet(strSQL, "Scanned")
    End Sub

    Private Sub ExportItemsDatabase()
        '<------------------------------------------------------------------------------------------------------------------->            '<

        '<-                                                                                                               ->
        '<-  PURPOSE   : This subroutine will copy all Items from the device database to the SQL database.                ->
        '<-  ARGUMENT  : None.                                                                                            ->
        '<-  RETURN    : None.                                                                                            ->
        '<-                                                                                                               ->

        '<------------------------------------------------------------------------------------------------------------------->
        Try
            Dim dsExport As DataSet = Nothing
            Dim strSQL As String = ""
            ' Every column of every Item row is read, so InsertUpdateItem receives the device's
            ' full item table in one DataSet.
            strSQL = "Select * from Item"
            dsExport = SQLCEReturnDataSet(strSQL, "Item")
            ' A False result and an exception lead to the same message. In both cases the error
            ' stops here and the download goes on to the next step.
            If Not InsertUpdateItem(dsExport) Then MessageBox.Show("Error Copying Items")
        Catch ex As Exception
            ' The exception is swallowed without its text, so the user sees only the generic
            ' message.
            MessageBox.Show("Error Copying Items")
        End Try
    End Sub

    Private Sub ExportDisposedItems()
        '<------------------------------------------------------------------------------------------------------------------->            '<

        '<-                                                                                                               ->
        '<-  PURPOSE   : This subroutine will read the Disposed items from the device database.                           ->
        '<-  ARGUMENT  : None.                                                                                            ->
        '<-  RETURN    : None.                                                                                            ->
        '<-                                                                                                               ->

        '<------------------------------------------------------------------------------------------------------------------->
        Dim dsExport As DataSet = Nothing
        Dim strSQL As String = ""
        ' Uses the same joins as the scanned query, and keeps only scanned items whose
        ' ItemisOutOfService flag equals 1.
        strSQL = "SELECT Item.ItemID,Description.DescriptionDescription,Location.LocationDescription,Item.ItemBarcode " & _
                 " From ScannedItems INNER JOIN Item ON ScannedItems.ScannedItemsItemID = Item.ItemID INNER JOIN Location ON Item.ItemLocationCode = Location.LocationCode INNER JOIN Description On Item.ItemDescriptionCode = Description.DescriptionCode" & _
                 " WHERE Item.ItemisOutOfService = 1"
        ' The result table is named "Disposed".
        dsExport = SQLCEReturnDataSet(strSQL, "Disposed")
    End Sub

    Private Sub ExportRepairedItems()
        '<------------------------------------------------------------------------------------------------------------------->                 '<

        '<-                                                                                                                    ->
        '<-  PURPOSE   : This subroutine will read the Repaired items from the device database.                                ->
        '<-  ARGUMENT  : None.                                                                                            ->
        '<-  RETURN    : None.                                                                                                 ->
        '<-                                                                                                                    ->

        '<------------------------------------------------------------------------------------------------------------------->
        Dim dsExport As DataSet = Nothing
        Dim strSQL As String = ""
        ' Uses the same joins and columns as the disposed query, but filters on ItemisRepaired =
        ' 1. An item with both flags set appears in both results.
        strSQL = "SELECT Item.ItemID,Description.DescriptionDescription,Location.LocationDescription,Item.ItemBarcode " & _
                  " From ScannedItems INNER JOIN Item ON ScannedItems.ScannedItemsItemID = Item.ItemID INNER JOIN Location ON Item.ItemLocationCode = Location.LocationCode INNER JOIN Description On Item.ItemDescriptionCode = Description.DescriptionCode" & _
                  " WHERE Item.ItemisRepaired = 1 "
        ' The result table is named "Repaired".
        dsExport = SQLCEReturnDataSet(strSQL, "Repaired")
    End Sub

    Private Sub ExportLocations()
        '<------------------------------------------------------------------------------------------------------------------->                   '<

        '<-                                                                                                                      ->
        '<-  PURPOSE   : This subroutine will copy all locations from the device database to the SQL database.                   ->
        '<-  ARGUMENT  : None.                                                                                                   ->
        '<-  RETURN    : None.                                                                                                   ->
        '<-                                                                                                                      ->

        '<------------------------------------------------------------------------------------------------------------------->
        Dim dsExport As DataSet = Nothing
        Dim strSQL As String = ""
        ' Only the code and description columns are read. These are the two columns InsertLocation
        ' is handed.
        strSQL = "SELECT LocationCode,LocationDescription from Location"
        dsExport = SQLCEReturnDataSet(strSQL, "Location")
        ' There is no Try block here. A False return shows a message and the run continues, but an
        ' exception goes straight up to btnDownload_Click.
        If Not InsertLocation(dsExport) Then MessageBox.Show("Error Copying Locations")
    End Sub

    Private Sub ExportDescriptions()
        '<------------------------------------------------------------------------------------------------------------------->                   '<

        '<-                                                                                                                      ->
        '<-  PURPOSE   : This subroutine will copy all Descriptions from the device database to the SQL database.                ->
        '<-  ARGUMENT  : None.                                                                                                       ->
        '<-  RETURN    : None.                                                                                                   ->
        '<-                                                                                                                      ->

        '<------------------------------------------------------------------------------------------------------------------->
        Dim dsExport As DataSet = Nothing
        Dim strSQL As String = ""
        ' Reads only the code and description pairs, mirroring the location step.
        strSQL = "SELECT DescriptionCode,DescriptionDescription from Description"
        dsExport = SQLCEReturnDataSet(strSQL, "Description")
        ' Any value InsertDescription returns is not examined. Only an exception interrupts the
        ' download at this step.
        InsertDescription(dsExport)
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        Dim BrowseForFolder As New FolderBrowserDialog()

        ' Reset clears any earlier settings on the dialog, so the properties set below are the
        ' only ones in effect.
        BrowseForFolder.Reset()
        ' Personal is the user's documents folder. The dialog opens there, and the user cannot
        ' browse above that root.
        BrowseForFolder.RootFolder = Environment.SpecialFolder.Personal
        BrowseForFolder.ShowNewFolderButton = True


        ' On Cancel the text box keeps its previous path.
        If BrowseForFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtOutput.Text = BrowseForFolder.SelectedPath
        End If
    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        ' The folder is taken from the text box, not from the dialog. A path typed by hand is
        ' therefore used as well.
        strExportPath = Me.txtOutput.Text
        ' Makes the stored path always end in a backslash. For example, "C:\Out" becomes
        ' "C:\Out\", while "C:\Out\" is left as it is. An empty box gives just "\".
        If Not strExportPath.EndsWith("\") Then
            strExportPath = strExportPath + "\"
        End If
        ' Order matters for failure handling. ExportItemsDatabase shows its own errors, so the run
        ' carries on past it. An exception in any later step leaves this handler early, so
        ' the device is not reset and no message appears.
        ExportItemsDatabase()
        ' Runs after the items step. Its errors are handled as described in that method.
        ExportLocations()
        ExportDescriptions()
        ' The repaired, disposed and scanned steps only read from the device, and each one keeps
        ' its DataSet in a local variable.
        ExportRepairedItems()
        ExportDisposedItems()
        ExportScannedItems()
        ' Disconnecting and then connecting again rebuilds the RAPI link to the device once all
        ' reads are done.
        x_rapi.Disconnect()
        x_rapi.Connect()
        ' The ActiveSync object is taken from the new connection, so x_Activesync no longer refers
        ' to the one from before the reconnect.
        x_Activesync = x_rapi.ActiveSync
        ' This is reached only when no step threw an exception. Step messages shown earlier can
        ' still appear before it.
        MessageBox.Show("Download Complete")


    End Sub

End Class
