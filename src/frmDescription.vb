Imports System.Configuration

''' <summary>
''' Form for listing, adding, renaming and deleting asset item descriptions.
''' </summary>
Public Class frmDescription
    ' Declare the global public variables
    Public intIndex As Integer
    Public strDescription As String
    Public strDescriptionCode As String
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' If exit button is click then close the form
        Me.Close()
    End Sub

    Private Sub populateDataGrid()
        Try
            Dim myDS As DataSet = Nothing

            ' Assign the SQL query for the description table
            Dim strSelectQuery As String = "SELECT DescriptionDescription FROM Description ORDER BY DescriptionDescription ASC"

            Dim myDescriptionTable As String = "Description"

            ' Make the call to populate the dataset
            myDS = ReturnDataset(strSelectQuery, myDescriptionTable)

            dgDescription.DataSource = myDS.Tables(0)
        Catch ex As System.Exception
            ' On failure the grid keeps whatever it showed before.
            MessageBox.Show("Error Populating Description Grid")
        End Try
    End Sub
    Private Sub frmDescription_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        populateDataGrid()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Create the variable for the Reader and query
        Dim oDBReader As Object
        Dim strSelectQuery As String
        Dim strInsertQuery As String
        Dim strNewItemNumber As String
        Dim intItemNoSuffix As Integer
        Dim strUpdateQuery As String

        Try
            ' Query the database to retrieve any records: the description picked in the grid, so
            ' that a changed text renames it, or else the text typed.
            strSelectQuery = "SELECT DescriptionCode FROM Description" & " WHERE DescriptionDescription = '" & If(strDescription, txtDescription.Text).Trim().Replace("'", "''") & "'"

            oDBReader = ExecuteReader(strSelectQuery)
            ' A Nothing result means no row has this text, so a new row is added; otherwise the
            ' matching row's code is used for the update.
            If oDBReader Is Nothing Then
                ' Add Description to the database

                ' Concatenate the prefix and suffix to get the new item number
                strNewItemNumber = ConfigurationManager.AppSettings("ItemNoPrefix") & ReadAppSetting("ItemNoSuffix")
                ' The new code is the prefix text followed by the suffix, e.g. prefix "IT" and
                ' suffix "7" give "IT7"; the suffix then becomes 8 for the next insert. A suffix
                ' that is not numeric throws here, before anything is inserted.
                intItemNoSuffix = CInt(ReadAppSetting("ItemNoSuffix"))

                strInsertQuery = "INSERT INTO Description (DescriptionDescription,DescriptionCode)" & " VALUES ('" & txtDescription.Text.Trim().Replace("'", "''") & "','" & strNewItemNumber.Replace("'", "''") & "')"

                ExecuteNonQuery(strInsertQuery)

                ' Increment the number by one
                intItemNoSuffix = intItemNoSuffix + 1

                ' Update the Item Nummber in the App Config file
                WriteAppSetting("ItemNoSuffix", CStr(intItemNoSuffix))
            Else
                'Update existing record

                strUpdateQuery = "UPDATE Description SET DescriptionDescription ='" & txtDescription.Text.Trim().Replace("'", "''") & "' WHERE DescriptionCode ='" & oDBReader.ToString.Trim().Replace("'", "''") & "'"

                ExecuteNonQuery(strUpdateQuery)
            End If

        Catch ex As Exception
            MessageBox.Show("Error Saving Description.")
        End Try
        ' Runs after the Try, so the grid is reloaded even when the save failed.
        populateDataGrid()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Delete the current record

        Dim oDBReader As Object
        Dim strSelectQuery As String
        Dim strDeleteQuery As String
        Dim intRowCount As Integer

        Try
            ' Query the database to retrieve any records
            strSelectQuery = "SELECT DescriptionID FROM Description" & " WHERE DescriptionDescription = '" & txtDescription.Text.Trim().Replace("'", "''") & "'"

            oDBReader = ExecuteReader(strSelectQuery)
            If oDBReader Is Nothing Then
                MessageBox.Show("Please select an Item to Delete")
            Else
                strDeleteQuery = "DELETE FROM Description" & " WHERE DescriptionID = " & CInt(oDBReader)
                intRowCount = ExecuteNonQuery(strDeleteQuery)
                ' Only exactly one deleted row counts as success; zero or several rows show the
                ' message.
                If intRowCount = 1 Then
                Else
                    MessageBox.Show("Cannot Delete this row")
                End If

            End If
            populateDataGrid()
        Catch ex As Exception
            MessageBox.Show("Error Deleting Description.")
        End Try
    End Sub

    Private Sub dgDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgDescription.Click
        Try
            Dim oDBReader As Object
            Dim strSelectQuery As String

            ' The blank new row has no value in its cell, so reading it below would fail.
            If dgDescription.CurrentRow Is Nothing OrElse dgDescription.CurrentRow.IsNewRow Then Return

            intIndex = dgDescription.CurrentRow.Index
            If intIndex = -1 Then
                Return

            Else
                ' Column 0 is the only column the grid query returns.
                strDescription = dgDescription(0, intIndex).Value.ToString()
                txtDescription.Text = strDescription

                ' Query the database to retrieve any records
                strSelectQuery = "SELECT DescriptionCode FROM Description" & " WHERE DescriptionDescription = '" & txtDescription.Text.Trim().Replace("'", "''") & "'"

                oDBReader = ExecuteReader(strSelectQuery)

                strDescriptionCode = oDBReader.ToString
                Return
            End If
        Catch ex As System.Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
End Class
