Imports Primeworks.DesktopSqlCe
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Configuration

''' <summary>
''' Most methods here catch their own exceptions and show a message, so callers get Nothing, an
''' empty DataSet or False rather than an exception.
''' </summary>
Module mdlGeneralMethods

    '*******************************************************************************************
    '*******************************************************************************************
    Function ReadFromExcel(ByVal strTextFileName As String) As DataSet
        ' Reads the workbook with the query in the ExcelSelectStatement setting. Returns Nothing
        ' if opening or filling fails, so check the result before using Tables(0).
        Dim dsDataSet As DataSet = Nothing
        Try
            Dim cnnOleDbConnection As OleDbConnection = New OleDbConnection _
                    ("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strTextFileName & ";Extended Properties='Excel 8.0';")

            Dim daDataAdaptor As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(ConfigurationManager.AppSettings("ExcelSelectStatement"), cnnOleDbConnection)
            ' The adapter names its first result "Table", and this mapping renames it to TestTable
            ' in the DataSet.
            daDataAdaptor.TableMappings.Add("Table", "TestTable")

            dsDataSet = New DataSet
            ' Fill opens the closed connection itself and closes it again when done, so the Close
            ' below changes nothing in the normal path.
            daDataAdaptor.Fill(dsDataSet)
            cnnOleDbConnection.Close()
        Catch E As Exception
            MsgBox(E.ToString)
        End Try
        Return dsDataSet
    End Function

    '*******************************************************************************************
    '*******************************************************************************************
    Sub SQLCEExecuteNonQuery(ByVal strQuery As String)
        ' Opens and closes a fresh connection for every statement, so each call stands alone and a
        ' loop pays one open per row.
        Dim sqlceconnitem
        sqlceconnitem = openSqlCeConnection(ConfigurationManager.AppSettings("SQLCEConnectionString"))
        ' If the device file is missing, the connection comes back unopened. The statement then
        ' fails inside executeNonQuery, which shows the error and throws it on to the caller.
        Try
            executeNonQuery(sqlceconnitem, strQuery)
        Finally
            closeSqlCeConnection(sqlceconnitem)
        End Try
        ' Pumping messages and yielding briefly keeps the tray icon and any open form responsive
        ' during long insert loops.
        Application.DoEvents()
        System.Threading.Thread.Sleep(1)
    End Sub
    
    '*******************************************************************************************
    '*******************************************************************************************
    Function SQLCEReturnDataSet(ByVal strSQL As String, ByVal strTable As String) As DataSet
        Dim dsDataSet As DataSet = Nothing
        Dim sqlceconnitem
        Try
            sqlceconnitem = openSqlCeConnection(ConfigurationManager.AppSettings("SQLCEConnectionString"))
            ' A failed query yields a DataSet with no tables, not Nothing, so check Tables.Count
            ' before reading Tables(0).
            dsDataSet = returnDataset(sqlceconnitem, strSQL)
            closeSqlCeConnection(sqlceconnitem)
        Catch Ex As Exception
            MessageBox.Show(Ex.Message + strSQL, "Exception")
        End Try
        Return dsDataSet
    End Function

    '*******************************************************************************************
    '*******************************************************************************************
    Function openSqlCeConnection(ByVal strConn As String)

        ' Retrieve connection to local DB.
        Dim sqlceConn As SqlCeConnection = Nothing
        Try
            Dim sqlceLic As License = New License("Valtatia PTY LTD", "YOUR-LICENSE-KEY")
            sqlceConn = New SqlCeConnection(strConn)
            sqlceConn.License = sqlceLic

            ' The connection is opened only when the device file named in the connection string
            ' exists. Otherwise it is returned closed and later commands on it fail in their own
            ' handlers.
            If checkDatabaseExists(strConn) Then

                ' Open up a connection to the database.
                sqlceConn.Open()
            End If
        Catch e As Exception
            MsgBox("openSqlCeConnection() : " & e.Message)
        End Try
        Return sqlceConn
    End Function

    '*******************************************************************************************
    '*******************************************************************************************
    Public Function closeSqlCeConnection(ByRef sqlCeConn As SqlCeConnection)
        ' Close the connection.
        Try
            sqlCeConn.Close()
            ' The returned object is the disposed connection and must not be reused.
            sqlCeConn.Dispose()
        Catch e As Exception
            MsgBox("closeSqlCeConnection() : " & e.Message)
        End Try
        Return sqlCeConn
    End Function

    '*******************************************************************************************
    '*******************************************************************************************
    Public Function readTable(ByRef sqlCeConn As SqlCeConnection, ByVal tableName As String) As DataSet

        Dim dsDataSet As DataSet = New DataSet()

        Try

            Dim db As SqlCeDatabase = sqlCeConn.SqlCeDatabase

            db.LoadSchema()

            dsDataSet = New DataSet

            Dim dadapter As SqlCeDataAdapter = New SqlCeDataAdapter("SELECT * FROM " & tableName, sqlCeConn)
            ' The filled table is named after tableName, so read it as
            ' dsDataSet.Tables(tableName).
            dadapter.Fill(dsDataSet, tableName)

        Catch e As Exception

            MsgBox("readTable() : " & e.Message)

        End Try
        Return dsDataSet
    End Function

    '******************************************************************************************** 
    '******************************************************************************************** 
    Function checkDatabaseExists(ByVal strConn As String) As Boolean

        Dim strarr As String()
        Dim strDatabase As String = Nothing
        Dim bReturnValue As Boolean = False

        Try
            ' The path is the second piece after splitting on "=". For example, "Data
            ' Source=\Temp\a.sdf" gives "\Temp\a.sdf". The string must therefore hold only the
            ' Data Source key. A string with no "=" throws here, and the file counts as missing.
            strarr = Split(strConn, "=")
            strDatabase = strarr(1)
            ' The check runs on the device through the shared RAPI connection in mdlMain.
            If x_rapi.DeviceFileExists(strDatabase) Then
                bReturnValue = True
            End If
        Catch e As Exception
            MsgBox("checkDatabaseExists() : " & e.Message)
        Finally
        End Try

        Return bReturnValue
    End Function

    '******************************************************************************************** 
    '* This sub routine is used to execute SQL statements that do not return a recordset from 
    '* the database.  For example, insert, update and delete statements. 
    '******************************************************************************************** 
    Private Sub executeNonQuery(ByRef sqlceConn As SqlCeConnection, ByVal strSql As String)

        Dim sqlceCmd As SqlCeCommand = Nothing

        Try

            sqlceCmd = New SqlCeCommand
            sqlceCmd.CommandText = strSql
            sqlceCmd.Connection = sqlceConn
            ' Errors are shown, then rethrown, so the caller can tell that a statement failed.
            sqlceCmd.ExecuteNonQuery()

        Catch e As Exception

            MsgBox("executeNonQuery() : " & e.Message)
            Throw

        End Try

    End Sub

    '********************************************************************************************
    '* This method returns a single value from the database, or in other words, 
    '* the first column of the first row in the result set. This method is useful 
    '* for statements that return a single value, such as aggregate functions. 
    '********************************************************************************************
    Function executeScalar(ByRef sqlceConn As SqlCeConnection, ByVal strsql As String) As Object

        Dim returnObject As Object = Nothing
        Dim sqlceCommand As SqlCeCommand = Nothing

        Try

            sqlceCommand = New SqlCeCommand
            sqlceCommand.CommandText = strsql
            sqlceCommand.Connection = sqlceConn
            ' Stays Nothing when the command fails.
            returnObject = sqlceCommand.ExecuteScalar

        Catch e As Exception

            MsgBox("executeScalar() : " & e.Message)

        End Try

        Return returnObject
    End Function

    '********************************************************************************************
    '* This function runs a query and returns its result set in a dataset. 
    '********************************************************************************************
    Private Function returnDataset(ByRef sqlCeConn As SqlCeConnection, ByVal strSql As String) As DataSet
        Dim dsDataSet As DataSet = New DataSet("Table")

        Try

            Dim db As SqlCeDatabase = sqlCeConn.SqlCeDatabase
            dsDataSet = New DataSet

            Dim dadapter As SqlCeDataAdapter = New SqlCeDataAdapter(strSql, sqlCeConn)
            ' The result table is always named "Table", whatever the query.
            dadapter.Fill(dsDataSet, "Table")

        Catch e As Exception

            MsgBox("readTable() : " & e.Message)

        End Try
        Return dsDataSet
    End Function


    '********************************************************************************************
    '* Copies ALL rows of data from the SQL to SQLCE Databases. 
    '* If there is nothing to copy to the report will have 0 rows. 
    '********************************************************************************************
     Sub FillDeviceDatabase(ByVal strSQLConnectionString As String, ByVal strSQLCEConnectionString As String, ByVal strDeviceTable As String, ByVal strSQLQuery As String)
        ' Appends all rows from the server query into the device table. Nothing here deletes
        ' existing rows first. Errors are shown and the Sub returns normally, so callers cannot
        ' detect a partial copy.
        Dim sqlceConn As SqlCeConnection = Nothing
        Dim sqlceLic As License = New License("Valtatia PTY LTD", "YOUR-LICENSE-KEY")
        Dim sqlceDb As SqlCeDatabase = Nothing
        Dim sqlceBatch As SqlCeBatchInsert = Nothing
        Dim sqlConn As SqlConnection = Nothing
        Dim sqlCommand As SqlCommand = Nothing
        Dim sqlDataReader As SqlDataReader = Nothing
        Try
            ' As per http://www.primeworkssoftware.com/SqlCe31/html/admin_security.htm 
            ' An encryption password must be set in the sqlceDB.Open() command, 
            ' if you've used one to create the database. 

            ' Open a connection to the retrieval DB on the Device. 
            sqlceConn = New SqlCeConnection(strSQLCEConnectionString)
            sqlceConn.License = sqlceLic
            sqlceConn.Open()

            sqlceDb = sqlceConn.SqlCeDatabase
            sqlceDb.Open()

            ' Copy the table to the Device. 
            sqlceBatch = New SqlCeBatchInsert(sqlceDb)
            ' The device table is opened before the server query runs, so a missing table fails
            ' before any server round trip.
            sqlceBatch.Open(strDeviceTable)

            ' Use the following method if you are copying a SqlClient DataReader. 
            ' Note one caveat is to ensure your source column data types do match the data types 
            ' in your SqlCeTable schema. 
            sqlConn = New System.Data.SqlClient.SqlConnection(strSQLConnectionString)
            sqlConn.Open()
            sqlCommand = New System.Data.SqlClient.SqlCommand(strSQLQuery, sqlConn)
            sqlDataReader = sqlCommand.ExecuteReader
            ' Execute reads the reader through to the end. If the query returns no rows, nothing
            ' is copied.
            sqlceBatch.Execute(sqlDataReader)

        Catch ex As SqlCeException
            MessageBox.Show(ex.Message, "SQLCE Exception")
        Catch ex As SqlClient.SqlException
            MessageBox.Show(ex.Message, "SQL Exception")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Exception")
        Finally
            ' Device objects are released batch first, then database, then connection. After that
            ' the reader is closed before its command and connection. Each step is guarded because
            ' a failure can leave any of them Nothing.
            If sqlceBatch IsNot Nothing Then sqlceBatch.Dispose()
            If sqlceDb IsNot Nothing Then sqlceDb.Close()
            If sqlceConn IsNot Nothing Then
                sqlceConn.Close()
                sqlceConn.Dispose()
            End If
            If sqlDataReader IsNot Nothing Then sqlDataReader.Close()
            If sqlCommand IsNot Nothing Then sqlCommand.Dispose()
            If sqlConn IsNot Nothing Then
                sqlConn.Close()
                sqlConn.Dispose()
            End If
        End Try
    End Sub

    '********************************************************************************************
    '* Copies ALL rows of the dataset to the Location table of the SQLCE Database. 
    '********************************************************************************************
    Function InsertLocationMobile(ByVal dsDataSet As DataSet) As Boolean
        ' Replaces the table contents by deleting every row, then inserting one row per DataRow,
        ' each on its own connection. A Nothing DataSet, one without tables, or a DBNull field
        ' (CStr throws) ends in the Catch and returns False, leaving the rows inserted so far in
        ' place.
        Try

            Dim drDataRow As System.Data.DataRow
            Dim strLocationDescription As String = ""
            Dim strLocationCode As String = ""
            Dim strSQLQuery = "Delete from Location"
            SQLCEExecuteNonQuery(strSQLQuery)
            For Each drDataRow In dsDataSet.Tables(0).Rows
                strLocationDescription = CStr(drDataRow("LocationDescription"))
                strLocationCode = CStr(drDataRow("LocationCode"))
                ' Single quotes are doubled so values keep their apostrophes inside the literal,
                ' e.g. Lab's becomes 'Lab''s'.
                strSQLQuery = "INSERT INTO Location (LocationDescription,LocationCode) VALUES ('" _
                               & Replace(strLocationDescription, "'", "''") _
                               & "','" & Replace(strLocationCode, "'", "''") & "')"
                SQLCEExecuteNonQuery(strSQLQuery)
                Application.DoEvents()
            Next
        Catch ex As Exception
            MessageBox.Show("Error transferring Location")
            Return False
        End Try
        Return True
    End Function

    '********************************************************************************************
    '* Copies ALL rows of the dataset to the Description table of the SQLCE Database. 
    '********************************************************************************************
    Function InsertDescriptionMobile(ByVal dsDataSet As DataSet) As Boolean
        ' Same replace-all pattern as InsertLocationMobile, but an outer failure returns False
        ' with no message.
        Try
            Dim Sqlcommand As SqlCeCommand = Nothing
            Dim drDataRow As System.Data.DataRow
            Dim strDescriptionDescription As String = ""
            Dim strDescriptionCode As String = ""
            Dim tempconn
            tempconn = Nothing
            Dim strSQLQuery = "Delete from Description"
            SQLCEExecuteNonQuery(strSQLQuery)

            For Each drDataRow In dsDataSet.Tables(0).Rows
                strDescriptionDescription = CStr(drDataRow("DescriptionDescription"))
                strDescriptionCode = CStr(drDataRow("DescriptionCode"))
                strSQLQuery = "INSERT INTO Description (DescriptionDescription,DescriptionCode) VALUES ('" _
                               & Replace(strDescriptionDescription, "'", "''") _
                               & "','" & Replace(strDescriptionCode, "'", "''") & "')"

                ' A row that fails to insert is shown and the loop moves on, so a bad row is
                ' skipped rather than stopping the copy.
                Try
                    tempconn = openSqlCeConnection(ConfigurationManager.AppSettings("SQLCEConnectionString"))
                    Sqlcommand = New SqlCeCommand
                    Sqlcommand.CommandText = strSQLQuery
                    Sqlcommand.Connection = tempconn
                    Sqlcommand.ExecuteNonQuery()
                Catch e As Exception
                    MsgBox("executeNonQuery() : " & e.Message)
                Finally
                    closeSqlCeConnection(tempconn)
                End Try
                ' The 5 ms pause is per row, so 1000 rows add about 5 seconds.
                System.Threading.Thread.Sleep(5)
                Application.DoEvents()
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '********************************************************************************************
    '* Reads and writes a key of appSettings in the program's own .config file, which
    '* ConfigurationManager.AppSettings only reads.
    '********************************************************************************************
    Function ReadAppSetting(ByVal strKey As String) As String
        Return OpenAppConfig().AppSettings.Settings(strKey).Value
    End Function

    Sub WriteAppSetting(ByVal strKey As String, ByVal strValue As String)
        Dim objConfig As Configuration = OpenAppConfig()
        objConfig.AppSettings.Settings(strKey).Value = strValue
        objConfig.Save()
    End Sub

    Private Function OpenAppConfig() As Configuration
        Dim objMap As New ExeConfigurationFileMap
        objMap.ExeConfigFilename = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
        Return ConfigurationManager.OpenMappedExeConfiguration(objMap, ConfigurationUserLevel.None)
    End Function

End Module
