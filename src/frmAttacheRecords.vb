''' <summary>
''' Lets the user replace the mobile device's Item, Location and Description data from the main
''' database while showing progress. Clicking update calls updateMobileDeviceItem, which asks for
''' confirmation, clears the device's Item table and runs FillMobileDevice. FillMobileDevice copies
''' each table in turn, and both methods advance the shared progress bar and percentage label from 0
''' to 100.
''' </summary>
Public Class frmAttacheRecords
    Dim DtSet As DataSet
    Dim MyConnectionStr As String

    Private Sub frmAttacheRecords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The progress controls stay hidden until an update runs; updateMobileDeviceItem shows
        ' them and hides them again when it finishes.
        ProgressBar1.Visible = False
        lblPercentage.Visible = False

    End Sub

    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
        Me.Close()
    End Sub
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click


        updateMobileDeviceItem(MyConnectionStr)

    End Sub
    Private Sub updateMobileDeviceItem(ByVal OLEDBConnectionStr As String)
        Try

            Dim Answer As Windows.Forms.DialogResult
            ProgressBar1.Visible = True
            lblPercentage.Visible = True
            ' The bar is shown before the prompt; answering No skips straight to hiding it again,
            ' so nothing on the device changes.
            Answer = MessageBox.Show("Update Mobile Device Database (Doing so Deletes all records on Mobile)?", "Update Database", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ProgressBar1.Value = 0
            lblPercentage.Text = "0%"
            If Answer = Windows.Forms.DialogResult.Yes Then
                Me.Cursor = Cursors.WaitCursor
                SQLCEExecuteNonQuery("DELETE FROM Item")
                ProgressBar1.Value = 10
                lblPercentage.Text = "10%"
                ' Turning a False result into an exception sends it to the catch block, which
                ' restores the cursor and shows the message as an error.
                If Not FillMobileDevice() Then Throw New Exception("Mobile Device Database Has Not Been Updated")
                ProgressBar1.Value = 100
                lblPercentage.Text = "100%"
                MessageBox.Show("Mobile Device Database Has Successfully Been Updated", "Successful Update", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Cursor = Cursors.Default
            End If
            ProgressBar1.Visible = False
            lblPercentage.Visible = False

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, "Update Mobile Device Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    Public Function FillMobileDevice() As Boolean
        Try
            Dim tempDataSet As DataSet
            Dim mySelectQuery As String = ""
            ProgressBar1.Value = 20
            lblPercentage.Text = "20%"
            SQLCEExecuteNonQuery("DELETE FROM Item")
            ' Only items whose ItemisOutOfService flag is 0 are copied to the device.
            FillDeviceDatabase(strConnectionString, strSQLCEConnectionString, "Item", "SELECT * FROM Item WHERE ItemisOutOfService = 0")
            ' DoEvents followed by a short sleep lets the form repaint the progress bar between
            ' steps, because the copy runs on the UI thread.
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(5)


            ProgressBar1.Value = 60
            lblPercentage.Text = "60%"
            mySelectQuery = "Select LocationCode, LocationDescription from Location"
            tempDataSet = ReturnDataset(mySelectQuery, "Location")
            ' Each insert helper reports failure through its return value; returning False here
            ' skips the remaining steps, leaving the device tables partly filled.
            If Not InsertLocationMobile(tempDataSet) Then Return False
            ProgressBar1.Value = 70
            lblPercentage.Text = "70%"
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(5)

            mySelectQuery = "Select DescriptionCode, DescriptionDescription from Description"
            tempDataSet = ReturnDataset(mySelectQuery, "Description")
            If Not InsertDescriptionMobile(tempDataSet) Then Return False
            ProgressBar1.Value = 90
            lblPercentage.Text = "90%"
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(5)

            ' After copying, the x_rapi connection is dropped and reopened, and its ActiveSync
            ' value is stored in x_Activesync.
            x_rapi.Disconnect()
            x_rapi.Connect()
            x_Activesync = x_rapi.ActiveSync
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
End Class
