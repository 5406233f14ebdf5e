Imports System.Threading
Imports NPOI.HSSF.UserModel

' One test per job of the program, each through the program's own forms and modules.
<Collection("Program")>
Public Class JobTests
    ''' <summary>
    ''' The one ProgramFixture of the "Program" collection, so every test in this class sees the
    ''' same running program, office database and device link. xUnit runs tests of one collection
    ''' one after another, and rows a test leaves in the office database stay for the tests after
    ''' it.
    ''' </summary>
    Private ReadOnly fixture As ProgramFixture

    ''' <summary>
    ''' xUnit builds a new JobTests for each test but passes in the same collection fixture every
    ''' time.
    ''' </summary>
    Public Sub New(ByVal programFixture As ProgramFixture)
        fixture = programFixture
    End Sub

    <Fact>
    Public Sub StartCreatesTheDatabaseOnceAndKeepsRunning()
        ' The first start must have left the process alive, the setting the fixture waited for,
        ' four LastTagged codes (Column sorts them as text) and the column counts of Item,
        ' Location and Description.
        Assert.False(fixture.Program.HasExited)
        Assert.Equal("1", fixture.ProgramSetting("DataBaseCreated"))
        Assert.Equal({"1", "2", "3", "4"}, Column(Office("SELECT LastTaggedCode FROM LastTagged"), "LastTaggedCode"))
        Assert.Equal(16, Office("SELECT * FROM Item").Columns.Count)
        Assert.Equal({3, 3}, {Office("SELECT * FROM Location").Columns.Count, Office("SELECT * FROM Description").Columns.Count})
        ' A second start with AllaTor gone must not make it again.
        fixture.Program.Kill()
        ' Kill does not wait for the process to end, so this waits before AllaTor.db is moved.
        fixture.Program.WaitForExit()
        Dim strDatabase As String = Path.Combine(DataFolder, "AllaTor.db")
        ' Moving the database aside rather than deleting it keeps the office data for later tests,
        ' and the Finally block puts it back.
        File.Move(strDatabase, strDatabase & ".kept")
        Try
            ' The new process replaces fixture.Program, so Dispose later checks HasExited on this
            ' one. The config still holds DataBaseCreated = 1 from the first start.
            fixture.Program = fixture.StartProgram()
            ' The second start gets eight seconds, and in that time it must neither exit nor write
            ' a new AllaTor.db.
            Thread.Sleep(8000)
            Assert.False(fixture.Program.HasExited)
            Assert.False(File.Exists(strDatabase))
        Finally
            fixture.Program.Kill()
            fixture.Program.WaitForExit()
            ' File.Delete does nothing when the second start wrote no file, so the kept copy can
            ' always be moved back.
            File.Delete(strDatabase)
            File.Move(strDatabase & ".kept", strDatabase)
        End Try
    End Sub

    <Fact>
    Public Sub OpenAndDoubleClickShowTheMainMenuWhoseButtonsOpenTheScreens()
        ' The Setup menu entry and a double click on the tray icon must each give the same
        ' screens, and each collects its own list.
        For Each strHandler As String In {"menuSetup_Click", "ntfyIcon_DoubleClick"}
            Dim opened As New List(Of String)
            ' Answering hands each newly visible form to this callback once, through BeginInvoke.
            ' A form opened by a button click here is therefore seen on a later tick and recorded
            ' after frmMain.
            Answering(Sub() CallPrivate(strHandler), onForm:=
                Sub(f)
                    ' Forms from other assemblies are ignored, so only the program's own screens
                    ' are listed.
                    If f.GetType().Assembly IsNot GetType(frmMain).Assembly Then Return
                    opened.Add(f.Name)
                    If TypeOf f Is frmMain Then
                        ' Buttons are clicked from the highest TabIndex down, which the expected
                        ' list below follows. Every other screen is closed as soon as it reaches
                        ' the callback, so none stays open while the next is checked.
                        For Each button As Button In f.Controls.OfType(Of Button)().OrderBy(Function(b) b.TabIndex).Reverse()
                            button.PerformClick()
                        Next
                    Else
                        f.Close()
                    End If
                End Sub)
            Assert.Equal({"frmMain", "frmDescription", "frmReport", "frmItem", "frmLocation", "frmAttacheRecords", "frmDownload"}, opened)
        Next
    End Sub

    <Fact>
    Public Sub AboutShowsTheNameAndVersion()
        ' The About box is a single message box; Answering records its text and closes it with OK.
        Dim texts As List(Of String) = Answering(Sub() CallPrivate("menuAbout_Click"))
        ' The expected version is read from the program assembly loaded here, so the test follows
        ' the build without edits.
        Assert.Equal("Asset Management Utility" & vbCrLf & "Version " & GetType(frmMain).Assembly.GetName().Version.ToString(), texts.Single())
    End Sub

    <Fact>
    Public Sub ExitHidesTheIconAndClosesTheDeviceLink()
        ' A fresh device database lets the final check find one after reconnecting.
        MakeDevice()
        ' The icon is made visible first, so the assertion after exit shows the handler hid it.
        TrayIcon().Visible = True
        ' Application.Exit ends the message loop of its own thread's main form, so not this one's.
        Dim exitThread As New Thread(
            Sub()
                ' A throwaway host form gives the new thread its own message loop, and the exit
                ' handler runs from its Load event.
                Dim host As New Form
                AddHandler host.Load, Sub() CallPrivate("menuExit_Click")
                ' Application.Run returns only when that loop ends. If the handler did not end it,
                ' Join would wait forever.
                Application.Run(host)
            End Sub)
        exitThread.Start()
        exitThread.Join()
        Assert.False(TrayIcon().Visible)
        ' Starting at True proves that checkDatabaseExists really returned False.
        Dim found As Boolean = True
        ' With the link closed, checkDatabaseExists reports in a message box, which Answering
        ' captures and answers with OK.
        Dim texts As List(Of String) = Answering(Sub() found = checkDatabaseExists(strSQLCEConnectionString))
        ' The link is reconnected before any assertion, so a failing assertion cannot leave the
        ' shared link closed for later tests.
        x_rapi.Connect()
        Assert.False(found)
        Assert.StartsWith("checkDatabaseExists() : ", texts.Single())
        ' Once reconnected, the same check finds the database made by MakeDevice.
        Assert.True(checkDatabaseExists(strSQLCEConnectionString))
    End Sub

    <Fact>
    Public Sub ReportListsItemsSavesThemAndRemovesTheOutOfService()
        ' Each test uses its own codes and barcode prefix, so rows other tests leave in the shared
        ' office database do not match its queries.
        AddLocationAndDescription(9101, "report")
        AddItem("R1", "report-in", 9101, False)
        AddItem("R2", "report-out", 9101, True)
        ' Show fills the grid, and its DataTable is read directly.
        Dim report As New frmReport
        report.Show()
        Dim row As DataRow = CType(report.dgItem.DataSource, DataTable).Select("Barcode = 'report-in'").Single()
        Assert.Equal({"Loc report", "Quarter 2", "Desc report"}, {row("Location"), row("Quarter"), row("Description")})
        ' A fresh folder keeps the year-month file name from meeting an earlier file. Its
        ' "missing" subfolder is never created, which makes the first save fail.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        ' A report that cannot be written removes nothing.
        Assert.StartsWith("ExcelExportFailed : ", Answering(Sub() report.btnSave.PerformClick(), strFolder:=Path.Combine(folder, "missing")).Single())
        Assert.Single(Office("SELECT ItemID FROM Item WHERE ItemBarcode = 'report-out'").Rows)
        ' A save that succeeds shows no message box at all.
        Assert.Empty(Answering(Sub() report.btnSave.PerformClick(), strFolder:=folder))
        report.Close()
        Dim barcodes As New List(Of String)
        ' The name is year and month without padding, e.g. March 2026 gives "2026-3.xls".
        Using file As New FileStream(Path.Combine(folder, Date.Now.Year & "-" & Date.Now.Month & ".xls"), FileMode.Open)
            Dim sheet = New HSSFWorkbook(file).GetSheetAt(0)
            Assert.Equal("Barcode", sheet.GetRow(0).GetCell(0).StringCellValue)
            ' Row 0 holds the header, and data rows run to LastRowNum inclusive.
            For r As Integer = 1 To sheet.LastRowNum
                barcodes.Add(sheet.GetRow(r).GetCell(0).StringCellValue)
            Next
        End Using
        ' The out-of-service item is written to the sheet too. Afterwards no out-of-service item
        ' remains in the office, not only the one added here.
        Assert.Contains("report-in", barcodes)
        Assert.Contains("report-out", barcodes)
        Assert.Equal({"report-in"}, Column(Office("SELECT ItemBarcode FROM Item WHERE ItemBarcode LIKE 'report-%'"), "ItemBarcode"))
        Assert.Empty(Office("SELECT ItemID FROM Item WHERE ItemisOutOfService = 1").Rows)
    End Sub

    <Fact>
    Public Sub DescriptionsAreAddedPickedAndDeleted()
        Dim form As New frmDescription
        form.Show()
        ' Suffix reads this process's config file, which the form's save updates. New description
        ' codes are taken from it.
        Dim intSuffix As Integer = Suffix()
        For Each strName As String In {"Shackle", "Hoist"}
            form.txtDescription.Text = strName
            Assert.Empty(Answering(Sub() form.btnSave.PerformClick()))
        Next
        Dim added As DataTable = Office("SELECT DescriptionCode FROM Description WHERE DescriptionDescription IN ('Shackle','Hoist')")
        ' Two saves take the codes intSuffix and intSuffix + 1 and move the stored suffix on by
        ' two.
        Assert.Equal({CStr(intSuffix), CStr(intSuffix + 1)}, Column(added, "DescriptionCode"))
        Assert.Equal(intSuffix + 2, Suffix())
        ' A click on the grid picks the description and its code.
        Dim row As DataGridViewRow = form.dgDescription.Rows.Cast(Of DataGridViewRow)().First(Function(r) "Shackle".Equals(r.Cells(0).Value))
        form.dgDescription.CurrentCell = row.Cells(0)
        ' OnClick is protected, so Raise calls it by reflection. CurrentCell, set first, decides
        ' which row is picked.
        Raise(form.dgDescription, "OnClick", EventArgs.Empty)
        Assert.Equal("Shackle", form.txtDescription.Text)
        ' strDescriptionCode keeps the picked code, which the next save uses to change that row.
        Assert.Equal(CStr(intSuffix), form.strDescriptionCode)
        ' Saving the picked description under a new text renames it.
        form.txtDescription.Text = "Shackle Pin"
        Assert.Empty(Answering(Sub() form.btnSave.PerformClick()))
        Assert.Equal({"Hoist", "Shackle Pin"}, Column(Office("SELECT DescriptionDescription FROM Description WHERE DescriptionCode IN (" & intSuffix & "," & intSuffix + 1 & ")"), "DescriptionDescription"))
        ' A rename takes no new code, so the suffix stays at intSuffix + 2.
        Assert.Equal(intSuffix + 2, Suffix())
        ' Delete removes the picked, renamed description, so of the three names only Hoist's code
        ' remains.
        Assert.Empty(Answering(Sub() form.btnDelete.PerformClick()))
        Assert.Equal({CStr(intSuffix + 1)}, Column(Office("SELECT DescriptionCode FROM Description WHERE DescriptionDescription IN ('Shackle','Shackle Pin','Hoist')"), "DescriptionCode"))
        form.txtDescription.Text = "No such description"
        ' A text matching no stored description gets just this warning.
        Assert.Equal({"Please select an Item to Delete"}, Answering(Sub() form.btnDelete.PerformClick()))
        form.Close()
    End Sub

    <Fact>
    Public Sub ItemsAreCheckedSavedEditedAndUpdated()
        AddLocationAndDescription(9301, "item")
        Dim form As New frmItem
        form.Show()
        ' With nothing picked, the first warning concerns Last Tagged. After a Last Tagged value
        ' and a location are picked, the next concerns Description.
        Assert.Equal({"Must Select when Last Tagged."}, Answering(Sub() form.btnSave.PerformClick()))
        form.cboLastTagged.SelectedValue = 3
        form.cboLocation.SelectedValue = 9301
        Assert.Equal({"Must Select Description."}, Answering(Sub() form.btnSave.PerformClick()))
        form.cboDescription.SelectedValue = 9301
        form.txtBarcode.Text = "item-1"
        form.txtSize.Text = "10"
        Dim intSuffix As Integer = Suffix()
        ' A new item takes its ItemNo from the suffix and moves it on by one, and the form is
        ' cleared afterwards.
        Assert.Equal({"Item Saved"}, Answering(Sub() form.btnSave.PerformClick()))
        Assert.Equal(intSuffix + 1, Suffix())
        Assert.Equal(-1, form.cboDescription.SelectedIndex)
        Dim saved As DataRow = Office("SELECT * FROM Item WHERE ItemBarcode = 'item-1'").Rows(0)
        ' Values are compared through CStr, so column types do not matter.
        Assert.Equal({CStr(intSuffix), "9301", "9301", "3", "10"}, {saved("ItemNo"), saved("ItemLocationCode"), saved("ItemDescriptionCode"), saved("ItemLastTaggedCode"), saved("ItemSize")}.Select(Function(v) CStr(v)))
        ' Edit loads it by barcode; a changed field saved updates the same row.
        form.txtBarcode.Text = "item-1"
        ' Edit finds the item by the barcode typed in and fills the fields from it.
        form.btnEdit.PerformClick()
        Assert.Equal({CStr(intSuffix), "9301", "9301", "3", "10"}, {form.txtItemNo.Text, form.cboLocation.SelectedValue, form.cboDescription.SelectedValue, form.cboLastTagged.SelectedValue, form.txtSize.Text}.Select(Function(v) CStr(v)))
        form.txtSize.Text = "12"
        Assert.Equal({"Item Saved"}, Answering(Sub() form.btnSave.PerformClick()))
        Dim rows As DataTable = Office("SELECT ItemID, ItemSize FROM Item WHERE ItemBarcode = 'item-1'")
        ' One row with the same ItemID shows the save updated the item instead of adding one.
        Assert.Equal({saved("ItemID"), "12"}, {rows.Rows.Cast(Of DataRow).Single()("ItemID"), rows.Rows(0)("ItemSize")})
        ' Another stored barcode saved without Edit updates its own item, not the one edited before.
        AddItem("I2", "item-2", 9301, False)
        ' The save cleared the form, so every field is set again.
        form.cboLastTagged.SelectedValue = 1
        form.cboLocation.SelectedValue = 9301
        form.cboDescription.SelectedValue = 9301
        form.txtBarcode.Text = "item-2"
        form.txtSize.Text = "14"
        Assert.Equal({"Item Saved"}, Answering(Sub() form.btnSave.PerformClick()))
        rows = Office("SELECT ItemNo, ItemSize FROM Item WHERE ItemBarcode LIKE 'item-%' ORDER BY ItemBarcode")
        ' item-2 keeps its own ItemNo "I2" and takes size 14, while item-1 stays at 12.
        Assert.Equal({CStr(intSuffix), "12", "I2", "14"}, rows.Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray).Select(Function(v) CStr(v)))
        form.Close()
    End Sub

    <Fact>
    Public Sub LocationsAreAddedPickedAndDeleted()
        Dim form As New frmLocation
        form.Show()
        ' Location codes are not checked against the suffix, only that the two differ.
        For Each strName As String In {"Dock", "Loft"}
            form.txtLocation.Text = strName
            Assert.Empty(Answering(Sub() form.btnSave.PerformClick()))
        Next
        Dim codes As List(Of String) = Column(Office("SELECT LocationCode FROM Location WHERE LocationDescription IN ('Dock','Loft')"), "LocationCode")
        Assert.Equal(2, codes.Distinct().Count())
        Dim row As DataGridViewRow = form.dgLocation.Rows.Cast(Of DataGridViewRow)().First(Function(r) "Dock".Equals(r.Cells(0).Value))
        form.dgLocation.CurrentCell = row.Cells(0)
        ' The location grid picks through a cell content click on column 0 of the row.
        Raise(form.dgLocation, "OnCellContentClick", New DataGridViewCellEventArgs(0, row.Index))
        Assert.Equal("Dock", form.txtLocation.Text)
        ' Saving a location that is already stored keeps it.
        Assert.Empty(Answering(Sub() form.btnSave.PerformClick()))
        ' Delete removes the picked Dock and leaves Loft.
        Assert.Empty(Answering(Sub() form.btnDelete.PerformClick()))
        Assert.Equal({"Loft"}, Column(Office("SELECT LocationDescription FROM Location WHERE LocationDescription IN ('Dock','Loft')"), "LocationDescription"))
        form.txtLocation.Text = "Nowhere"
        Assert.Equal({"Please select an Item to Delete"}, Answering(Sub() form.btnDelete.PerformClick()))
        form.Close()
    End Sub

    <Fact>
    Public Sub UploadReplacesTheDeviceRecordsAfterYes()
        AddLocationAndDescription(9401, "upload")
        AddItem("U1", "upload-in", 9401, False)
        AddItem("U2", "upload-out", 9401, True)
        ' The device starts with one item the office lacks, which shows whether its records were
        ' replaced.
        MakeDevice("INSERT INTO Item (ItemID, ItemNo, ItemLocationCode, ItemLastTaggedCode, ItemBarcode) VALUES (999, 'old', 1, 1, 'old-on-device')")
        Dim form As New frmAttacheRecords
        form.Show()
        ' Answering No leaves the device unchanged, and the question is then the only message.
        Assert.Single(Answering(Sub() form.btnUpdate.PerformClick(), DialogResult.No))
        Assert.Equal({"old-on-device"}, Column(Device("SELECT ItemBarcode FROM Item"), "ItemBarcode"))
        Dim texts As List(Of String) = Answering(Sub() form.btnUpdate.PerformClick(), DialogResult.Yes)
        form.Close()
        Assert.Equal("Mobile Device Database Has Successfully Been Updated", texts.Last())
        ' After Yes, the device items match the office's in-service items as sorted barcodes, and
        ' its locations and descriptions match the office's.
        Assert.Equal(Column(Office("SELECT ItemBarcode FROM Item WHERE ItemisOutOfService = 0"), "ItemBarcode"), Column(Device("SELECT ItemBarcode FROM Item"), "ItemBarcode"))
        Assert.Contains("upload-in", Column(Device("SELECT ItemBarcode FROM Item"), "ItemBarcode"))
        Assert.Equal(Column(Office("SELECT LocationDescription FROM Location"), "LocationDescription"), Column(Device("SELECT LocationDescription FROM Location"), "LocationDescription"))
        Assert.Equal(Column(Office("SELECT DescriptionCode FROM Description"), "DescriptionCode"), Column(Device("SELECT DescriptionCode FROM Description"), "DescriptionCode"))
        ' A location the device refuses fails the update; a refused description is shown and skipped.
        MakeDevice("CREATE TRIGGER Refused BEFORE INSERT ON Location BEGIN SELECT RAISE(FAIL, 'refused'); END")
        ' A new form is used for the refused-location run, and it is reused for the description
        ' run.
        form = New frmAttacheRecords
        form.Show()
        texts = Answering(Sub() form.btnUpdate.PerformClick(), DialogResult.Yes)
        Assert.Contains("Error transferring Location", texts)
        Assert.DoesNotContain("Mobile Device Database Has Successfully Been Updated", texts)
        ' MakeDevice rebuilds the file, so the location trigger is gone and only descriptions are
        ' refused.
        MakeDevice("CREATE TRIGGER Refused BEFORE INSERT ON Description BEGIN SELECT RAISE(FAIL, 'refused'); END")
        texts = Answering(Sub() form.btnUpdate.PerformClick(), DialogResult.Yes)
        form.Close()
        ' A refused description still ends with the success message.
        Assert.Equal("Mobile Device Database Has Successfully Been Updated", texts.Last())
        ' Every device connection is closed again, that of a refused row too.
        Assert.DoesNotContain(DeviceDatabase, Directory.GetFiles("/proc/self/fd").Select(Function(fd) Mono.Unix.UnixPath.TryReadLink(fd)))
    End Sub

    <Fact>
    Public Sub DownloadCopiesTheDeviceRecordsIntoTheOffice()
        AddLocationAndDescription(9501, "download")
        AddItem("D1", "download-1", 9501, False)
        ' An office item with an empty barcode; device row 3 has the same ItemNo and also an empty
        ' barcode.
        AddItem("D3", "", 9501, False)
        Dim strColumns As String = "INSERT INTO Item (ItemID, ItemNo, ItemDescriptionCode, ItemSize, ItemLength, ItemNoOfLegs, ItemWWL, ItemLocationCode, ItemCertificateNo, ItemLastTaggedCode, ItemisRepaired, ItemisOutOfService, ItemInitials, ItemBarcode, ItemSerialNo, ItemLastScanned) VALUES "
        ' D1 brings a new size, last tagged code and repaired flag. D2 is new and uses the code
        ' 9502, which exists only on the device. ScannedItems marks item 2.
        MakeDevice(strColumns & "(1, 'D1', 9501, '7', '2', '4', '5', 9501, 'C1', 4, 1, 0, 'AB', 'download-1', 'S1', '2026-12-01')",
                   strColumns & "(2, 'D2', 9502, '3', '2', '4', '5', 9502, 'C2', 1, 0, 0, 'CD', 'download-2', 'S2', '2026-12-02')",
                   strColumns & "(3, 'D3', 9501, '3', '2', '4', '5', 9501, 'C3', 1, 0, 0, 'EF', '', 'S3', '2026-12-03')",
                   "INSERT INTO Location (LocationCode, LocationDescription) VALUES (9502, 'Yard')",
                   "INSERT INTO Description (DescriptionCode, DescriptionDescription) VALUES (9502, 'Hook')",
                   "INSERT INTO ScannedItems (ScannedItemsItemID) VALUES (2)")
        Dim form As New frmDownload
        form.Show()
        form.txtOutput.Text = ""
        Assert.Equal({"Download Complete"}, Answering(Sub() form.btnDownload.PerformClick()))
        ' A stored item with an empty barcode is updated, not added again.
        Assert.Equal("EF", Office("SELECT ItemInitials FROM Item WHERE ItemNo = 'D3'").Rows.Cast(Of DataRow).Single()(0))
        Dim items As DataTable = Office("SELECT ItemNo, ItemSize, ItemLastTaggedCode, ItemisRepaired FROM Item WHERE ItemBarcode LIKE 'download-%' ORDER BY ItemNo")
        ' ItemisRepaired comes back through CStr as "True" or "False".
        Assert.Equal({"D1", "7", "4", "True", "D2", "3", "1", "False"}, items.Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray).Select(Function(v) CStr(v)))
        ' Yard and Hook must each reach the office exactly once.
        Assert.Single(Office("SELECT LocationCode FROM Location WHERE LocationDescription = 'Yard'").Rows)
        Assert.Single(Office("SELECT DescriptionCode FROM Description WHERE DescriptionDescription = 'Hook'").Rows)
        ' Without a device database each step shows its error and the run still ends.
        File.Delete(DeviceDatabase)
        ' The same form is reused without a device file.
        Dim texts As List(Of String) = Answering(Sub() form.btnDownload.PerformClick())
        form.Close()
        Assert.Contains("Error Copying Items", texts)
        Assert.Contains("Error Copying Locations", texts)
        Assert.Equal("Download Complete", texts.Last())
    End Sub

End Class
