' Provides a form for entering or editing an item record that is keyed by its barcode. On load,
' three combo boxes are filled from lookup tables, and each starts with nothing selected. Save
' checks the combos and the barcode, then SaveItem looks the barcode up. A match updates that item
' number. No match inserts a new record under a number built from the prefix and suffix settings,
' and the stored suffix then advances. Edit copies a stored item back into the controls, and a
' successful save clears them through SetDefaults.
Imports System.Configuration

Public Class frmItem

    Private Sub frmItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PopulateDropDowns()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim success As Boolean
        ' The checks run in order, so only the first missing field is reported. Only an empty
        ' barcode is rejected here, so a barcode of spaces passes.
        If Me.cboLastTagged.SelectedIndex = -1 Then
            MessageBox.Show("Must Select when Last Tagged.")
        ElseIf Me.cboLocation.SelectedIndex = -1 Then
            MessageBox.Show("Must Select Location.")
        ElseIf Me.cboDescription.SelectedIndex = -1 Then
            MessageBox.Show("Must Select Description.")
        ElseIf Me.txtBarcode.Text = "" Then
            MessageBox.Show("Must Enter a Barcode.")
        Else
            ' SaveItem returns False when the lookup throws and also when the update or insert
            ' reports failure, so both cases show the same message.
            success = SaveItem()
            If success Then
                MessageBox.Show("Item Saved")
                ' Clears the combos and barcode, so the next save needs fresh selections.
                SetDefaults()
            Else
                MessageBox.Show("Item not saved")
            End If
        End If


    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each populate binds a lookup table and then sets SelectedIndex to -1, so the form opens with
    ''' nothing chosen, as the save checks expect.
    ''' </summary>
    Private Sub PopulateDropDowns()
        PopulateLocation()
        PopulateLastTagged()
        PopulateDescription()
    End Sub

    Private Sub PopulateLastTagged()
        Dim ds As DataSet = Nothing
        Dim sql As String = ""
        Dim dt As DataTable

        sql = "Select LastTaggedCode, LastTaggedDescription from LastTagged"

        ds = ReturnDataset(sql, "LastTagged")
        ' Only the first table of the returned DataSet is bound.
        dt = ds.Tables(0)

        Me.cboLastTagged.DataSource = dt
        Me.cboLastTagged.DisplayMember = "LastTaggedDescription"
        Me.cboLastTagged.ValueMember = "LastTaggedCode"
        ' Binding a non-empty table selects its first row, so the selection is cleared after
        ' DataSource is set.
        Me.cboLastTagged.SelectedIndex = -1

    End Sub

    Private Sub PopulateDescription()
        Dim ds As DataSet = Nothing
        Dim sql As String = ""
        Dim dt As DataTable

        ' Sorted by display text, unlike LastTagged, which keeps the order the query returns.
        sql = "Select DescriptionCode, DescriptionDescription from Description ORDER BY DescriptionDescription ASC"

        ds = ReturnDataset(sql, "Description")
        dt = ds.Tables(0)

        Me.cboDescription.DataSource = dt
        Me.cboDescription.DisplayMember = "DescriptionDescription"
        Me.cboDescription.ValueMember = "DescriptionCode"
        Me.cboDescription.SelectedIndex = -1

    End Sub

    Private Sub PopulateLocation()
        Dim ds As DataSet = Nothing
        Dim sql As String = ""
        Dim dt As DataTable

        sql = "Select LocationCode, LocationDescription from Location ORDER BY LocationDescription ASC"

        ds = ReturnDataset(sql, "Locations")
        dt = ds.Tables(0)

        Me.cboLocation.DataSource = dt
        Me.cboLocation.DisplayMember = "LocationDescription"
        Me.cboLocation.ValueMember = "LocationCode"
        Me.cboLocation.SelectedIndex = -1

    End Sub

    Private Function SaveItem() As Boolean
        Dim success As Boolean = False
        Dim item As Object = Nothing
        Dim itemBarcode As String = Me.txtBarcode.Text
        Dim itemCertificateNo As String = Me.txtCertificateNo.Text
        Dim itemLastScannedDate As String
        ' SelectedValue is the description's Integer code. btnSave_Click has already confirmed that a
        ' description is selected before this runs.
        Dim itemDescriptionCode As String = CStr(Me.cboDescription.SelectedValue).Trim
        Dim itemIsOutOfService As Boolean
        Dim itemLastTaggedCode As String
        Dim itemIsRepaired As Boolean
        Dim itemNoOfLegs As String = Me.txtLegs.Text
        Dim itemLength As String = Me.txtLength.Text
        Dim itemLocationCode As String
        Dim itemSerialNo As String = Me.txtSerialNo.Text
        Dim itemsql As String
        Dim itemSize As String
        Dim itemNo As String
        Dim itemWLL As String = Me.txtWLL.Text
        Dim itemInitials As String

        itemSize = Me.txtSize.Text

        ' SelectedValue is an Object, and it is converted implicitly to the String code.
        itemLocationCode = Me.cboLocation.SelectedValue
        itemLastTaggedCode = Me.cboLastTagged.SelectedValue
        itemLastScannedDate = Me.txtDate.Text
        itemInitials = Me.txtInitials.Text
        itemIsRepaired = Me.ckbRepair.Checked
        itemIsOutOfService = Me.ckbOutOfService.Checked


        ' Single quotes in the barcode are doubled so the text stays inside the SQL string
        ' literal, e.g. AB'12 becomes AB''12.
        itemsql = "Select ItemNo from Item where ItemBarcode = '" & itemBarcode.Replace("'", "''") & "'"

        ' The candidate number is the prefix read from AppSettings joined to the suffix from
        ' ReadAppSetting, e.g. "IT" and "41" give "IT41". Only the insert branch uses it.
        itemNo = ConfigurationManager.AppSettings("ItemNoPrefix") & ReadAppSetting("ItemNoSuffix")
        Try
            ' A failed lookup saves nothing, so that it cannot add a barcode that is already stored.
            item = ExecuteReader(itemsql)
        Catch ex As Exception
            Return False
        End Try

        ' Repeats the combo checks from btnSave_Click, so this branch is not reached from that
        ' caller.
        If Me.cboLocation.SelectedIndex < 0 Or Me.cboLastTagged.SelectedIndex < 0 Then
            success = False

        ElseIf Not item Is Nothing Then
            ' A non-Nothing lookup result is the item number of the stored barcode. The update keys
            ' on it, not on a new prefix and suffix number.
            itemNo = CStr(item)
            success = UpdateItem(itemNo, itemDescriptionCode, itemSize, itemLength, itemNoOfLegs, itemWLL, itemLocationCode, itemCertificateNo, itemLastTaggedCode,
                                    itemBarcode, itemSerialNo, itemIsRepaired, itemIsOutOfService, itemInitials, itemLastScannedDate)
        Else
            success = InsertIntoItem(itemNo, itemDescriptionCode, itemSize, itemLength, itemNoOfLegs, itemWLL, itemLocationCode, itemCertificateNo, itemLastTaggedCode,
                                    itemBarcode, itemSerialNo, itemIsRepaired, itemIsOutOfService, itemInitials, itemLastScannedDate)
            ' The suffix advances after the insert call, e.g. 41 is written back as 42, so the
            ' next new item gets a different number. CInt throws if the stored suffix is not
            ' numeric.
            Dim intItemNoSuffix As Integer = CInt(ReadAppSetting("ItemNoSuffix"))
            intItemNoSuffix += 1
            WriteAppSetting("ItemNoSuffix", CStr(intItemNoSuffix))

        End If

        Return success
    End Function

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim exists As Boolean
        Dim ds As DataSet = Nothing

        ' The lookup uses the trimmed barcode. When no item matches, the form is left as it is.
        exists = CheckIfExists(txtBarcode.Text.Trim)
        If exists Then
            ds = GetItem(txtBarcode.Text.Trim)

            ' Only the first returned row is read. Each value is converted implicitly to the
            ' control's type, and the ItemWWL column feeds the WLL box.
            Me.txtItemNo.Text = ds.Tables(0).Rows(0)("ItemNo")
            ' Assigning SelectedValue selects the combo entry whose value member equals the stored
            ' code.
            Me.cboLocation.SelectedValue = ds.Tables(0).Rows(0)("ItemLocationCode")
            Me.cboLastTagged.SelectedValue = ds.Tables(0).Rows(0)("ItemLastTaggedCode")
            Me.txtWLL.Text = ds.Tables(0).Rows(0)("ItemWWL")
            Me.txtSize.Text = ds.Tables(0).Rows(0)("ItemSize")
            Me.txtSerialNo.Text = ds.Tables(0).Rows(0)("ItemSerialNo")
            Me.txtLength.Text = ds.Tables(0).Rows(0)("ItemLength")
            Me.txtCertificateNo.Text = ds.Tables(0).Rows(0)("ItemCertificateNo")
            Me.cboDescription.SelectedValue = ds.Tables(0).Rows(0)("ItemDescriptionCode")
            Me.txtLegs.Text = ds.Tables(0).Rows(0)("ItemNoOfLegs")
            ' The stored flag is compared with True, and the check box follows the result.
            If ds.Tables(0).Rows(0)("ItemIsRepaired") = True Then
                Me.ckbRepair.Checked = True
            Else
                Me.ckbRepair.Checked = False
            End If
            If ds.Tables(0).Rows(0)("ItemIsOutOfService") = True Then
                Me.ckbOutOfService.Checked = True
            Else
                Me.ckbOutOfService.Checked = False
            End If
            Me.txtDate.Text = ds.Tables(0).Rows(0)("ItemLastScanned")
            Me.txtInitials.Text = ds.Tables(0).Rows(0)("ItemInitials")

        End If

    End Sub

    ''' <summary>
    ''' Numeric boxes return to "0", while the text boxes and combos are cleared. txtItemNo keeps
    ''' its value.
    ''' </summary>
    Private Sub SetDefaults()

        Me.cboLastTagged.SelectedIndex = -1
        Me.txtWLL.Text = "0"
        Me.txtSize.Text = "0"
        Me.txtSerialNo.Text = ""
        Me.txtLength.Text = "0"
        Me.txtBarcode.Text = ""
        Me.txtCertificateNo.Text = ""
        Me.cboDescription.SelectedIndex = -1
        Me.txtLegs.Text = "0"
        Me.ckbOutOfService.Checked = False
        Me.cboLocation.SelectedIndex = -1
        Me.ckbRepair.Checked = False
        Me.txtDate.Text = ""
        Me.txtInitials.Text = ""

    End Sub

End Class
