' Maintains the Location table through one text box and a grid listing every description. The grid
' is filled on load and refilled after each save or delete attempt. Clicking a cell copies its
' description into the text box, and Save and Delete both find the row by that trimmed text. Each
' new row gets a code built from two application settings, and the numeric suffix setting is
' advanced after each insert.
Imports System.Configuration

Public Class frmLocation

    ''' <summary>
    ''' Set by the grid click handler to the index of the clicked row.
    ''' </summary>
    Public intIndex As Integer

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Dim strQuery As String
            Dim objID As Object
            Dim strInsertQuery As String

            ' Whether the trimmed description matches a row decides between update and insert;
            ' doubling single quotes keeps apostrophes inside the SQL literal.
            strQuery = "SELECT LocationID FROM Location WHERE LocationDescription = '" & Me.txtLocation.Text.Trim.Replace("'", "''") & "'"
            objID = mdlSQLDatabaseMethods.ExecuteReader(strQuery)

            If objID Is Nothing Then
                ' The code is the prefix followed by the current suffix, so a prefix of LOC and a
                ' suffix of 7 give LOC7; CInt on the next line throws for a non-numeric suffix
                ' before anything is inserted.
                Dim strLocationCode As String = System.Configuration.ConfigurationManager.AppSettings("ItemNoPrefix") & ReadAppSetting("ItemNoSuffix")
                Dim intItemNoSuffix As Integer = CInt(ReadAppSetting("ItemNoSuffix"))

                strInsertQuery = "INSERT INTO Location (LocationDescription,LocationCode) VALUES ('" & Me.txtLocation.Text.Trim.Replace("'", "''") & "','" & strLocationCode & "')"

                mdlSQLDatabaseMethods.ExecuteNonQuery(strInsertQuery)
                ' The suffix is written back only after the insert returns, so the next location
                ' would get LOC8; if the insert throws, the setting is left unchanged.
                intItemNoSuffix = intItemNoSuffix + 1
                WriteAppSetting("ItemNoSuffix", CStr(intItemNoSuffix))
            Else
                Dim strUpdateQuery As String

                ' The matched row is rewritten using the ID from the lookup and the same trimmed
                ' text.
                strUpdateQuery = "UPDATE Location SET LocationDescription ='" & Me.txtLocation.Text.Trim.Replace("'", "''") & "' WHERE LocationID =" & CInt(objID)

                mdlSQLDatabaseMethods.ExecuteNonQuery(strUpdateQuery)
            End If

        Catch ex As Exception
            MessageBox.Show("Error Saving Location.")
        End Try

        ' This sits outside the Try, so the grid is refreshed even when saving failed.
        populateDataGrid()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim strQuery As String
        Dim strDeleteQuery As String
        Dim objID As Object

        ' Both the existence check and the delete match on the trimmed description rather than on
        ' an ID.
        strQuery = "SELECT LocationDescription FROM Location WHERE LocationDescription = '" & Me.txtLocation.Text.Trim.Replace("'", "''") & "'"
        strDeleteQuery = "DELETE FROM Location WHERE LocationDescription = '" & Me.txtLocation.Text.Trim.Replace("'", "''") & "'"

        objID = mdlSQLDatabaseMethods.ExecuteReader(strQuery)
        Dim intItemDeleted As Integer

        If objID Is Nothing Then
            MessageBox.Show("Please select an Item to Delete")
        Else
            intItemDeleted = mdlSQLDatabaseMethods.ExecuteNonQuery(strDeleteQuery)
            ' Exactly one affected row counts as success and shows nothing; any other count shows
            ' the message.
            If intItemDeleted = 1 Then
            Else
                MessageBox.Show("Cannot Delete this row")
            End If
        End If

        populateDataGrid()
    End Sub

    Private Sub populateDataGrid()
        Try
            Dim ds As DataSet = Nothing
            Dim sqlQueryString As String

            sqlQueryString = "SELECT LocationDescription FROM Location ORDER BY LocationDescription ASC"
            ds = mdlSQLDatabaseMethods.ReturnDataset(sqlQueryString, "Location")
            ' The grid holds only the description column, which is why the click handler reads
            ' column 0.
            Me.dgLocation.DataSource = ds.Tables(0)
        Catch ex As Exception
            MessageBox.Show("Error Populating Location Grid")
        End Try
    End Sub

    Private Sub dgLocation_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLocation.CellContentClick
        Try
            intIndex = dgLocation.CurrentRow.Index
            Dim strLocation As String = ""
            If intIndex = -1 Then Exit Sub
            strLocation = dgLocation.Item(0, intIndex).Value.ToString()
            txtLocation.Text = strLocation
        Catch ex As Exception
            ' Rethrown as a new Exception that carries only the original message.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub frmLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The grid is filled at load, so a row can be clicked before any save.
        populateDataGrid()
    End Sub
End Class
