Public Class frmReport
    Public dsDataSet As DataSet = Nothing
    Public strLocationCode As String = ""

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PopulateGrid()
    End Sub

  
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim FolderBrowserDialog1 As New System.Windows.Forms.FolderBrowserDialog
        Dim strFolder As String = ""
        FolderBrowserDialog1.Reset()
        ' Set the root folder to the user's documents.
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Personal
        ' Allows users to create new folder if true.
        FolderBrowserDialog1.ShowNewFolderButton = True
        ' Display the FolderBrowserDialog
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            strFolder = FolderBrowserDialog1.SelectedPath
            ' The name is year and month with no zero padding, so March gives "-3.xls", and every
            ' save in the same month uses the same file name in that folder.
            ' Out-of-service items are removed only once the report that lists them is written.
            If ExcelExport(strFolder & "\" & Date.Now.Year.ToString & "-" & Date.Now.Month.ToString & ".xls", dsDataSet) Then mdlSQLDatabaseMethods.RemoveDisposed()
        End If

    End Sub

    Private Sub frmReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateGrid()
    End Sub

    Private Sub PopulateGrid()
        Dim strSQLStatement As String

        Try
            ' Inner joins leave out any item with no matching Location, LastTagged or Description
            ' row, so neither the grid nor the saved file will list it.
            strSQLStatement = "SELECT Item.ItemBarcode as Barcode, Location.LocationDescription as Location, Description.DescriptionDescription as Description ,LastTagged.LastTaggedDescription as Quarter,Item.ItemLastScanned as DateScanned, Item.ItemisRepaired as InRepair, " & _
                            "Item.ItemisOutOfService as OutofService,Item.ItemInitials as Initials,Item.ItemSize as Size, Item.ItemLength as Length, Item.ItemNoOfLegs as NoOfLegs, Item.ItemWWL as WLL, Item.ItemCertificateNo as CertificateNo, Item.ItemSerialNo as SerialNo" & _
                            " FROM Item INNER JOIN Location ON Item.ItemLocationCode = Location.LocationCode " & _
                            "INNER JOIN LastTagged ON Item.ItemLastTaggedCode = LastTagged.LastTaggedCode " & _
                            "INNER JOIN Description ON Description.DescriptionCode = Item.ItemDescriptionCode"

            dsDataSet = mdlSQLDatabaseMethods.ReturnDataset(strSQLStatement, "Items")
            Me.dgItem.DataSource = dsDataSet.Tables(0)

        Catch ex As Exception
            MessageBox.Show("Error Populating Grid : " & ex.Message)
        End Try
    End Sub
    Function ExcelExport(ByVal strExportPathAndFileName As String, ByVal dsExport As DataSet) As Boolean

        Try

            ' The hidden UltraGrid is bound only so the exporter, which takes an UltraGrid rather
            ' than the DataGridView, can write the same data set the form loaded.
            Me.UltraGrid2.DataSource = dsExport

            Me.UltraGridExcelExporter1.Export(Me.UltraGrid2, strExportPathAndFileName)
            Return True
        Catch ex As Exception

            MsgBox("ExcelExportFailed : " & ex.Message)
            Return False
        End Try

    End Function

End Class
