' Wraps SQL Server access for an item-tracking store. It creates the database and its four tables,
' offers plain and parameterized helpers for scalar, first-value, non-query, transactional and
' DataSet queries, and builds item, location and description operations on top of them. Every
' helper opens its own connection, assigns the module-level cn, cm, da or dr fields, and closes or
' disposes them in Finally, so each call is expected to finish before the next begins. Domain
' methods build SQL with named parameters through CreateParameter; the import methods walk the
' first table of a DataSet row by row and check for an existing row before inserting or updating.
' SQL errors leave the helpers as plain Exceptions that carry only the message.
Imports System.Data.SqlClient
Imports System.Configuration

Module mdlSQLDatabaseMethods
    ' delcare new objects
    Dim cn As SqlConnection
    Dim cm As SqlCommand
    Dim da As SqlDataAdapter
    Dim dr As SqlDataReader

    ''' <summary>
    ''' Read once, from the SQLConnectionString app setting, when the module is first used. Every
    ''' helper except ExecuteTableCreation connects with it, so the tables CreateDatabase makes go
    ''' into whichever database this setting opens.
    ''' </summary>
    Dim strConnectionString As String = ConfigurationManager.AppSettings.Item("SQLConnectionString")
    ''' <summary>
    ''' Builds the schema in a fixed order: the database through the master connection setting, then
    ''' the Item, Location, Description and LastTagged tables through the normal connection, then
    ''' four LastTagged rows. Any exception stops the sequence and returns False, and steps that
    ''' already ran stay in place. Running it again fails at CREATE DATABASE once the database
    ''' exists.
    ''' </summary>
    Public Function CreateDatabase() As Boolean
        Try
            Dim strSQL As String = "CREATE DATABASE AllaTor ON PRIMARY(Name=AllaTor, filename = 'C:\Program Files\Valtatia\AllaTor.mdf', size=3,maxsize=5, filegrowth=10%)log on(name=AllaTor_log, filename='C:\Program Files\Valtatia\AllaTor_log.ldf',size=3,maxsize=20,filegrowth=1)"

            ExecuteTableCreation(strSQL)
            strSQL = "CREATE TABLE [dbo].[Item]([ItemID] [int] IDENTITY(1,1) NOT NULL,[ItemNo] [nvarchar](20) COLLATE Latin1_General_CI_AS NULL,[ItemDescriptionCode] [int] NULL,[ItemSize] [nvarchar](20) COLLATE Latin1_General_CI_AS NULL,[ItemLength] [nvarchar](20) COLLATE Latin1_General_CI_AS NULL,[ItemNoOfLegs] [nvarchar](2) COLLATE Latin1_General_CI_AS NULL,[ItemWWL] [nvarchar](5) COLLATE Latin1_General_CI_AS NULL,[ItemLocationCode] [int] NOT NULL,[ItemCertificateNo] [nvarchar](20) COLLATE Latin1_General_CI_AS NULL,[ItemLastTaggedCode] [int] NOT NULL,[ItemisRepaired] [bit] NULL,[ItemisOutOfService] [bit] NULL,[ItemInitials] [nvarchar](20) COLLATE Latin1_General_CI_AS NULL,[ItemBarcode] [nvarchar](20) COLLATE Latin1_General_CI_AS NULL,[ItemSerialNo] [nvarchar](20) COLLATE Latin1_General_CI_AS NULL,[ItemLastScanned] [nvarchar](20) COLLATE Latin1_General_CI_AS NULL) "
            ' The return value is ignored here because ExecuteNonQuery yields -1 for DDL
            ' statements such as CREATE TABLE.
            ExecuteNonQuery(strSQL)
            strSQL = "CREATE TABLE [dbo].[Location]([LocationID] [int] IDENTITY(1,1) NOT NULL,[LocationCode] [int] NOT NULL,[LocationDescription] [nvarchar](50) COLLATE Latin1_General_CI_AS NOT NULL,)"
            ExecuteNonQuery(strSQL)
            strSQL = "CREATE TABLE [dbo].[Description]([DescriptionID] [int] IDENTITY(1,1) NOT NULL,[DescriptionCode] [int] NOT NULL,[DescriptionDescription] [nvarchar](50) COLLATE Latin1_General_CI_AS NOT NULL,)"
            ExecuteNonQuery(strSQL)
            strSQL = "CREATE TABLE [dbo].[LastTagged]([LastTaggedID] [int] IDENTITY(1,1) NOT NULL,[LastTaggedCode] [int] NOT NULL,[LastTaggedDescription] [nvarchar](50) COLLATE Latin1_General_CI_AS NOT NULL,)"
            ExecuteNonQuery(strSQL)
            ' The four quarters that items are tagged in.
            For intQuarter As Integer = 1 To 4
                ' Seeds one row per quarter; for intQuarter = 3 this inserts code 3 with the
                ' description "Quarter 3". On a freshly created table the identity column numbers
                ' these rows 1 to 4, so each LastTaggedID equals its LastTaggedCode.
                ExecuteParameterizedNonQuery("INSERT INTO LastTagged (LastTaggedCode,LastTaggedDescription) VALUES (@LastTaggedCode,@LastTaggedDescription)", _
                    CreateParameter("@LastTaggedCode", intQuarter), CreateParameter("@LastTaggedDescription", "Quarter " & intQuarter))
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The SQLMasterConnectionString setting has an empty Initial Catalog, so this runs against
    ''' the login's default database. The target database does not exist yet when this runs.
    ''' </summary>
    Private Sub ExecuteTableCreation(ByVal sql As String)
        Dim strMasterConnectionstring As String = ConfigurationManager.AppSettings.Item("SQLMasterConnectionString")
        Try
            cn = New SqlConnection(strMasterConnectionstring)
            cn.Open()
            cm = New SqlCommand(sql, cn)
            cm.CommandType = CommandType.Text
            cm.ExecuteNonQuery()

        Catch ex As SqlException
            ' Rethrows as a plain Exception with only the message, so CreateDatabase cannot tell a
            ' SQL failure from any other error. The Finally still closes the connection as the
            ' exception propagates.
            Throw New Exception(ex.Message)
        Finally
            cm.Dispose()
            cn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Умеет выполнять скалярные запросы
    ''' </summary>
    ''' <param name="strQuery">SQL запрос с функцией агрегации</param>
    ''' <returns>object, которое необходимо преборазовать в тип, функции которой Вы использовали. Например для Count и MAX надо преобразоть к (int), для SUM к (float), для Name (nchar), и т.д.</returns>
    ''' <remarks>Функции агрегации подробнее здесь: http://www.w3schools.com/sql/sql_functions.asp</remarks>
    Function ExecuteScalar(ByVal strQuery As String) As Object

        Try
            ' Create connection to database and Command object
            cn = New SqlConnection(strConnectionString)
            cn.Open()
            cm = New SqlCommand(strQuery, cn)
            ' Returns the first column of the first row. When there are no rows, ExecuteScalar
            ' gives Nothing, and a NULL value comes back as DBNull.Value.
            Return cm.ExecuteScalar

        Catch exSql As SqlException
            ' Both catch blocks throw a new Exception carrying only the message, so callers cannot
            ' catch SqlException or read its error number.
            Throw New Exception(exSql.Message)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            ' Clean up my objects
            cm.Dispose()
            cn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Для выполнения запросов типа SELECT
    ''' </summary>
    ''' <param name="strQuery">SQL запрос</param>
    ''' <returns>Первое значение который вытянул запрос или nothing</returns>
    Function ExecuteReader(ByVal strQuery As String) As Object

        Try

            ' Create connection to database and Command object
            cn = New SqlConnection(strConnectionString)
            cn.Open()
            cm = New SqlCommand(strQuery, cn)
            dr = cm.ExecuteReader()

            ' Loops at most once: the Return hands back column 0 of the first row, and the Finally
            ' closes the reader, command and connection before the value reaches the caller. With
            ' no rows the loop is skipped and Nothing is returned; a NULL column yields
            ' DBNull.Value, which is not Nothing.
            While dr.Read
                Return dr(0)
            End While
            Return Nothing

        Catch exSql As SqlException
            Throw New Exception(exSql.Message)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            ' Clean up my objects
            dr.Close()
            cm.Dispose()
            cn.Close()
        End Try

    End Function

    Function ExecuteNonQuery(ByVal strQuery As String) As Integer
        Try
            ' Create connection to database and Command object
            cn = New SqlConnection(strConnectionString)
            cn.Open()
            cm = New SqlCommand(strQuery, cn)

            ' Execute the query.
            cm.CommandType = CommandType.Text
            ' Returns the number of affected rows for INSERT, UPDATE and DELETE, and -1 for other
            ' statements.
            Return cm.ExecuteNonQuery()
        Catch exSql As SqlException
            Throw New Exception(exSql.Message)
        Finally
            ' Clean up my objects
            If cm IsNot Nothing Then cm.Dispose()
            cn.Close()
        End Try

    End Function

    ''' <summary>
    ''' При необходимости выполняет две transaction-od dml команды , пока что это только INSERT, DELETE, UPDATE
    ''' </summary>
    ''' <param name="strQuery1">Первый запрос</param>
    ''' <param name="strQuery2">Второй зпрос</param>
    ''' <returns>Вернет True если обе успешноы, иначе False</returns>
    Function ExecuteTransaction(ByVal strQuery1 As String, ByVal strQuery2 As String) As Boolean

        Dim transaction As SqlTransaction
        ' Create connection to database and Command object
        cn = New SqlConnection(strConnectionString)
        ' The connection is opened and the transaction begun outside the Try, so a failure to
        ' connect propagates as an exception instead of returning False.
        cn.Open()
        cm = cn.CreateCommand
        transaction = cn.BeginTransaction("Transaction")
        cm.Connection = cn
        ' The command must be enlisted, because SqlClient will not execute a command on a
        ' connection with a pending transaction unless the command's Transaction is set.
        cm.Transaction = transaction

        Try
            cm.CommandText = strQuery1
            cm.ExecuteNonQuery()
            cm.CommandText = strQuery2
            cm.ExecuteNonQuery()

            ' Commit runs only after both statements succeed. If strQuery2 fails, the Catch also
            ' undoes strQuery1 and returns False, so either both changes persist or neither does.
            transaction.Commit()

            Return True
        Catch ex As Exception
            transaction.Rollback()
            Return False
        Finally
            ' освободим ресурсы
            transaction.Dispose()
            cm.Dispose()
            cn.Close()
        End Try

    End Function
    ''' <summary>
    ''' Возвращает DataSet
    ''' </summary>
    ''' <param name="strQuery">SQL запрос</param>
    ''' <param name="strTable">имя таблицы в DataSet</param>
    ''' <returns>Исходный объект DataSet</returns>
    ''' <remarks>Пока что только простой запрос.</remarks>
    Public Function ReturnDataset(ByVal strQuery As String, ByVal strTable As String) As DataSet

        Try
            cn = New SqlConnection(strConnectionString)
            Dim ds As New DataSet
            da = New SqlDataAdapter(strQuery, cn)
            ' Fill opens the closed connection itself and closes it when done, which is why cn is
            ' never opened here. The rows land in a DataTable named strTable inside the new
            ' DataSet.
            da.Fill(ds, strTable)
            Return ds
        Catch exSql As SqlException
            Throw New Exception(exSql.Message)
        Finally
            ' Clean up my objects
            da.Dispose()
            cn.Close()
        End Try

    End Function

    ' Builds a query parameter, treating Nothing as an empty string
    Private Function CreateParameter(ByVal strName As String, ByVal objValue As Object) As SqlParameter
        ' The SqlParameter(name, value) constructor infers the SQL type from the value, so Integer
        ' values become int parameters and Strings become nvarchar. A Nothing string is therefore
        ' stored as an empty string, not as NULL.
        If objValue Is Nothing Then objValue = ""
        Return New SqlParameter(strName, objValue)
    End Function

    ''' <summary>
    ''' Behaves like ExecuteReader, returning the first column of the first row or Nothing, with the
    ''' given named parameters attached before execution. Callers here always build fresh parameters
    ''' inline with CreateParameter.
    ''' </summary>
    Private Function ExecuteParameterizedReader(ByVal strQuery As String, ByVal ParamArray parameters() As SqlParameter) As Object
        Try
            ' Create connection to database and Command object
            cn = New SqlConnection(strConnectionString)
            cn.Open()
            cm = New SqlCommand(strQuery, cn)
            cm.Parameters.AddRange(parameters)
            dr = cm.ExecuteReader()

            While dr.Read
                Return dr(0)
            End While
            Return Nothing

        Catch exSql As SqlException
            Throw New Exception(exSql.Message)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            ' Clean up my objects
            dr.Close()
            cm.Dispose()
            cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Parameterized form of ExecuteNonQuery; InsertIntoItem and UpdateItem compare its
    ''' affected-row count with 1.
    ''' </summary>
    Private Function ExecuteParameterizedNonQuery(ByVal strQuery As String, ByVal ParamArray parameters() As SqlParameter) As Integer
        Try
            ' Create connection to database and Command object
            cn = New SqlConnection(strConnectionString)
            cn.Open()
            cm = New SqlCommand(strQuery, cn)
            cm.Parameters.AddRange(parameters)

            ' Execute the query.
            cm.CommandType = CommandType.Text
            Return cm.ExecuteNonQuery()
        Catch exSql As SqlException
            Throw New Exception(exSql.Message)
        Finally
            ' Clean up my objects
            cm.Dispose()
            cn.Close()
        End Try
    End Function

    Private Function ReturnParameterizedDataset(ByVal strQuery As String, ByVal strTable As String, ByVal ParamArray parameters() As SqlParameter) As DataSet
        Try
            cn = New SqlConnection(strConnectionString)
            Dim ds As New DataSet
            da = New SqlDataAdapter(strQuery, cn)
            ' The parameters go on SelectCommand because that is the command Fill runs.
            da.SelectCommand.Parameters.AddRange(parameters)
            da.Fill(ds, strTable)
            Return ds
        Catch exSql As SqlException
            Throw New Exception(exSql.Message)
        Finally
            ' Clean up my objects
            da.Dispose()
            cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Looks up the LocationID for a description and gives 0 when no row matches; if several rows
    ''' share the description, the first one returned wins.
    ''' </summary>
    Public Function getLocationID(ByVal strLocation As String) As Integer
        Dim strSQL As String = "SELECT LocationID from Location WHERE LocationDescription = @LocationDescription"
        Dim intLocationID As Integer
        Dim objReturned As Object = Nothing
        Try
            objReturned = ExecuteParameterizedReader(strSQL, CreateParameter("@LocationDescription", strLocation))
            ' Since identity values start at 1, a result of 0 can only mean that nothing was
            ' found.
            If objReturned = Nothing Then
                intLocationID = 0
            Else
                intLocationID = CInt(objReturned)
            End If
            Return intLocationID
        Catch ex As Exception
            ' After the message the function ends without a Return, so it yields the Integer
            ' default 0, the same value as not found.
            MessageBox.Show("Error Getting Location ID")
        End Try
    End Function
    ''' <summary>
    ''' Same lookup as getLocationID, run against LastTagged. For a freshly seeded table, "Quarter
    ''' 2" gives 2 and an unknown description gives 0.
    ''' </summary>
    Public Function getLastTaggedID(ByVal strLastTagged As String) As Integer
        Dim strSQL As String = "SELECT LastTaggedID from LastTagged WHERE LastTaggedDescription = @LastTaggedDescription"
        Dim intLastTaggedID As Integer
        Dim objReturned As Object = Nothing
        Try
            objReturned = ExecuteParameterizedReader(strSQL, CreateParameter("@LastTaggedDescription", strLastTagged))
            If objReturned = Nothing Then
                intLastTaggedID = 0
            Else
                intLastTaggedID = CInt(objReturned)
            End If

            Return intLastTaggedID
        Catch ex As Exception
            MessageBox.Show("Error Getting LastTagged ID")
        End Try
    End Function
    ''' <summary>
    ''' Inserts one Item row from values already pulled out of a source and returns True only when
    ''' exactly one row was affected. Code arguments arrive as strings and are sent as nvarchar, so
    ''' SQL Server must convert them for the int columns; a non-numeric code makes the insert throw,
    ''' and the exception is not caught here.
    ''' </summary>
    Public Function InsertIntoItem(ByVal strItemNo As String, ByVal strItemDescriptionCode As String, ByVal strItemSize As String, ByVal strItemLength As String, ByVal strItemNoOfLegs As String, ByVal strItemWWL As String, ByVal strItemLocationCode As String, ByVal strItemCertificateNo As String, ByVal strItemLastTaggedCode As String, ByVal strItemBarcode As String, ByVal strItemSerialNo As String, ByVal boolItemIsRepaired As Boolean, ByVal boolItemIsOutOfService As Boolean, ByVal strItemInitials As String, ByVal strLastScannedDate As String) As Boolean
        Dim intResult As Integer
        Dim intItemIsRepaired As Integer = 0
        Dim intItemOutOfService As Integer = 0
        ' Maps the flags to 1 or 0 for the bit columns; for example, repaired True and
        ' out-of-service False send @ItemisRepaired = 1 and @ItemisOutOfService = 0.
        If boolItemIsOutOfService = True Then
            intItemOutOfService = 1
        Else
            intItemOutOfService = 0
        End If
        If boolItemIsRepaired = True Then
            intItemIsRepaired = 1
        Else
            intItemIsRepaired = 0
        End If
        Dim strSQL As String = "INSERT INTO Item (ItemNo,ItemDescriptionCode, ItemSize, ItemLength, ItemNoOfLegs, ItemWWL,ItemLocationCode, ItemCertificateNo, ItemLastTaggedCode, ItemisRepaired, ItemisOutOfService, ItemInitials, ItemBarcode, ItemSerialNo, ItemLastScanned) VALUES (@ItemNo,@ItemDescriptionCode,@ItemSize,@ItemLength,@ItemNoOfLegs,@ItemWWL,@ItemLocationCode,@ItemCertificateNo,@ItemLastTaggedCode,@ItemisRepaired,@ItemisOutOfService,@ItemInitials,@ItemBarcode,@ItemSerialNo,@ItemLastScanned)"
        ' SqlClient matches parameters by name, so their order here need not follow the column
        ' list.
        intResult = ExecuteParameterizedNonQuery(strSQL, _
            CreateParameter("@ItemNo", strItemNo), _
            CreateParameter("@ItemDescriptionCode", strItemDescriptionCode), _
            CreateParameter("@ItemSize", strItemSize), _
            CreateParameter("@ItemLength", strItemLength), _
            CreateParameter("@ItemNoOfLegs", strItemNoOfLegs), _
            CreateParameter("@ItemWWL", strItemWWL), _
            CreateParameter("@ItemLocationCode", strItemLocationCode), _
            CreateParameter("@ItemCertificateNo", strItemCertificateNo), _
            CreateParameter("@ItemLastTaggedCode", strItemLastTaggedCode), _
            CreateParameter("@ItemisRepaired", intItemIsRepaired), _
            CreateParameter("@ItemisOutOfService", intItemOutOfService), _
            CreateParameter("@ItemInitials", strItemInitials), _
            CreateParameter("@ItemBarcode", strItemBarcode), _
            CreateParameter("@ItemSerialNo", strItemSerialNo), _
            CreateParameter("@ItemLastScanned", strLastScannedDate))
        If intResult = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Overwrites every column except ItemID for all rows whose ItemNo matches. It returns True
    ''' only when exactly one row changed: no match gives 0 and False, and two rows sharing an
    ''' ItemNo are both updated yet still give False.
    ''' </summary>
    Public Function UpdateItem(ByVal strItemNo As String, ByVal strItemDescriptionCode As String, ByVal strItemSize As String, ByVal strItemLength As String, ByVal strItemNoOfLegs As String, ByVal strItemWWL As String, ByVal strItemLocationCode As String, ByVal strItemCertificateNo As String, ByVal strItemLastTaggedCode As String, ByVal strItemBarcode As String, ByVal strItemSerialNo As String, ByVal boolItemIsRepaired As Boolean, ByVal boolItemIsOutOfService As Boolean, ByVal strItemInitials As String, ByVal strLastScannedDate As String) As Boolean
        Dim intResult As Integer
        Dim intItemIsRepaired As Integer = 0
        Dim intItemOutOfService As Integer = 0
        If boolItemIsOutOfService = True Then
            intItemOutOfService = 1
        Else
            intItemOutOfService = 0
        End If
        If boolItemIsRepaired = True Then
            intItemIsRepaired = 1
        Else
            intItemIsRepaired = 0
        End If
        Dim strSQL As String = "Update Item SET ItemDescriptionCode =@ItemDescriptionCode,ItemLocationCode =@ItemLocationCode,ItemCertificateNo =@ItemCertificateNo,ItemLastTaggedCode = @ItemLastTaggedCode,ItemSize = @ItemSize,ItemLength =@ItemLength,ItemNoOfLegs = @ItemNoOfLegs,ItemWWL= @ItemWWL,ItemIsRepaired= @ItemIsRepaired,ItemIsOutOfService= @ItemIsOutOfService,ItemInitials = @ItemInitials ,ItemLastScanned = @ItemLastScanned ,ItemSerialNo = @ItemSerialNo,ItemBarcode =@ItemBarcode WHERE ItemNo =@ItemNo"
        intResult = ExecuteParameterizedNonQuery(strSQL, _
            CreateParameter("@ItemDescriptionCode", strItemDescriptionCode), _
            CreateParameter("@ItemLocationCode", strItemLocationCode), _
            CreateParameter("@ItemCertificateNo", strItemCertificateNo), _
            CreateParameter("@ItemLastTaggedCode", strItemLastTaggedCode), _
            CreateParameter("@ItemSize", strItemSize), _
            CreateParameter("@ItemLength", strItemLength), _
            CreateParameter("@ItemNoOfLegs", strItemNoOfLegs), _
            CreateParameter("@ItemWWL", strItemWWL), _
            CreateParameter("@ItemIsRepaired", intItemIsRepaired), _
            CreateParameter("@ItemIsOutOfService", intItemOutOfService), _
            CreateParameter("@ItemInitials", strItemInitials), _
            CreateParameter("@ItemLastScanned", strLastScannedDate), _
            CreateParameter("@ItemSerialNo", strItemSerialNo), _
            CreateParameter("@ItemBarcode", strItemBarcode), _
            CreateParameter("@ItemNo", strItemNo))
        If intResult = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns a DataSet whose "Item" table holds every column of the rows with the given barcode,
    ''' out-of-service items included; an empty table means no match. On any error it shows a
    ''' message and returns Nothing, so callers must check for Nothing as well as for zero rows.
    ''' </summary>
    Public Function GetItem(ByVal strBarcode As String) As DataSet
        Dim myDataSet As DataSet = Nothing
        Dim strSQL As String = "Select * from Item WHERE ItemBarcode =@ItemBarcode"
        Try
            myDataSet = ReturnParameterizedDataset(strSQL, "Item", CreateParameter("@ItemBarcode", strBarcode))
        Catch ex As Exception
            MessageBox.Show("Error Getting Item")
        End Try

        Return myDataSet
    End Function
    Public Function CheckIfExists(ByVal strItemBarcode As String) As Boolean
        ' Counts only items still in service: a row whose ItemisOutOfService is 1 makes the
        ' barcode report as not existing. Errors from the lookup are not caught here.
        Dim strSQL As String = "SELECT ItemID from Item WHERE ItemBarcode =@ItemBarcode And ItemisOutOfService = 0"
        Dim objReturned As Object = Nothing
        objReturned = ExecuteParameterizedReader(strSQL, CreateParameter("@ItemBarcode", strItemBarcode))
        If objReturned Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Imports every row of the DataSet's first table, inserting items whose ItemNo is not yet
    ''' stored and updating those that are. Rows are written one at a time without a transaction, so
    ''' an exception on row 5 returns False but leaves rows 1 to 4 saved. The insert and update
    ''' results are not checked, so True means every row ran without an exception, not that each one
    ''' changed exactly one row.
    ''' </summary>
    Public Function InsertUpdateItem(ByVal dsDataSet As DataSet) As Boolean
        Try
            Dim strDescriptionCode As String
            Dim boolIsRepaired As Boolean
            Dim boolIsOutOfService As Boolean
            Dim strItemInitials As String
            Dim strLastScannedDate As String
            Dim strItemNo As String
            Dim objCheckIfExists As Object = Nothing
            Dim strCheckIfExists As String = ""
            Dim strSize As String
            Dim strLength As String
            Dim strNoOfLegs As String
            Dim strWWL As String
            Dim strLocationCode As String
            Dim strCertificate As String
            Dim strLastTagged As String
            Dim strBarcode As String
            Dim strSerialNo As String

            For Each dr As DataRow In dsDataSet.Tables(0).Rows ' define the datarow here
                ' CStr throws on a DBNull value, so a NULL in any of these fields aborts the whole
                ' import through the Catch. Every column name must also exist in the incoming
                ' table, or dr.Item throws.
                strDescriptionCode = CStr(dr.Item("ItemDescriptionCode")) ' fetch the datarows
                strSize = CStr(dr.Item("ItemSize"))
                strLength = CStr(dr.Item("ItemLength"))
                strNoOfLegs = CStr(dr.Item("ItemNoOfLegs"))
                strWWL = CStr(dr.Item("ItemWWL"))
                strLocationCode = CStr(dr.Item("ItemLocationCode"))
                strCertificate = CStr(dr.Item("ItemCertificateNo"))
                strLastTagged = CStr(dr.Item("ItemLastTaggedCode"))
                strBarcode = CStr(dr.Item("ItemBarcode"))
                strSerialNo = CStr(dr.Item("ItemSerialNo"))
                boolIsRepaired = CBool(dr.Item("ItemIsRepaired"))
                boolIsOutOfService = CBool(dr.Item("ItemIsOutOfService"))
                strItemInitials = CStr(dr.Item("ItemInitials"))
                strLastScannedDate = CStr(dr.Item("ItemLastScanned"))
                strItemNo = CStr(dr.Item("ItemNo"))
                strCheckIfExists = "SELECT ItemBarcode from Item Where ItemNo=@ItemNo"

                ' The test uses Is Nothing because a stored item with a NULL ItemBarcode yields
                ' DBNull.Value. That row still counts as existing and is sent to UpdateItem.
                objCheckIfExists = ExecuteParameterizedReader(strCheckIfExists, CreateParameter("@ItemNo", strItemNo))
                If objCheckIfExists Is Nothing Then
                    InsertIntoItem(strItemNo, strDescriptionCode, strSize, strLength, strNoOfLegs, strWWL, strLocationCode, strCertificate, strLastTagged, strBarcode, strSerialNo, boolIsRepaired, boolIsOutOfService, strItemInitials, strLastScannedDate)
                Else
                    UpdateItem(strItemNo, strDescriptionCode, strSize, strLength, strNoOfLegs, strWWL, strLocationCode, strCertificate, strLastTagged, strBarcode, strSerialNo, boolIsRepaired, boolIsOutOfService, strItemInitials, strLastScannedDate)
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Adds locations from the DataSet's first table, skipping any whose description is already
    ''' stored. Matching uses LocationDescription only, so a row with a new code under an existing
    ''' description is ignored. Each insert is written before the next row is checked, so a
    ''' description repeated within the same DataSet is inserted only once. Any error returns False
    ''' without a message.
    ''' </summary>
    Public Function InsertLocation(ByVal dsDataSet As DataSet) As Boolean
        Try
            Dim strDescription As String = ""
            Dim strCode As String = ""
            Dim strDescriptionSearch As String = ""
            Dim objDescriptionExists As Object = Nothing
            For Each dr As DataRow In dsDataSet.Tables(0).Rows ' define the datarow here
                strDescription = CStr(dr.Item("LocationDescription"))
                strCode = CStr(dr.Item("LocationCode"))
                strDescriptionSearch = "SELECT LocationDescription from Location WHERE LocationDescription = @LocationDescription"
                objDescriptionExists = ExecuteParameterizedReader(strDescriptionSearch, CreateParameter("@LocationDescription", strDescription))
                ' Is Nothing, not =, so that a stored empty description counts as existing.
                If objDescriptionExists Is Nothing Then
                    Dim strSQL As String = "INSERT INTO Location (LocationCode,LocationDescription) VALUES (@LocationCode,@LocationDescription)"
                    ExecuteParameterizedNonQuery(strSQL, CreateParameter("@LocationCode", strCode), CreateParameter("@LocationDescription", strDescription))
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same import as InsertLocation, applied to the Description table and matched on
    ''' DescriptionDescription; unlike InsertLocation, it shows the error message before returning
    ''' False.
    ''' </summary>
    Public Function InsertDescription(ByVal dsDataSet As DataSet) As Boolean
        Try
            Dim strDescription As String = ""
            Dim strCode As String = ""
            Dim strDescriptionSearch As String = ""
            Dim objDescriptionExists As Object = Nothing
            For Each dr As DataRow In dsDataSet.Tables(0).Rows
                strDescription = CStr(dr.Item("DescriptionDescription"))
                strCode = CStr(dr.Item("DescriptionCode"))
                strDescriptionSearch = "SELECT DescriptionDescription from Description WHERE DescriptionDescription = @DescriptionDescription"
                objDescriptionExists = ExecuteParameterizedReader(strDescriptionSearch, CreateParameter("@DescriptionDescription", strDescription))
                If objDescriptionExists Is Nothing Then
                    Dim strSQL As String = "INSERT INTO Description (DescriptionCode,DescriptionDescription) VALUES (@DescriptionCode,@DescriptionDescription)"
                    ExecuteParameterizedNonQuery(strSQL, CreateParameter("@DescriptionCode", strCode), CreateParameter("@DescriptionDescription", strDescription))
                End If
            Next
            Return True
        Catch ex As Exception
            MessageBox.Show("Error Inserting Description :" & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Deletes every out-of-service item in two phases: it first loads all matching ItemIDs into a
    ''' DataSet, then issues one DELETE per ID, each on its own connection. A failure partway shows
    ''' a message and stops, and the deletes already done stay in place.
    ''' </summary>
    Public Sub RemoveDisposed()
        Try
            Dim strGetDispose As String = "Select ItemID from Item WHERE ItemisOutOfService = 1"
            Dim strDeleteOutOfService As String = ""
            Dim dsReturn As DataSet = ReturnDataset(strGetDispose, "Dispose")
            For Each eachRow As DataRow In dsReturn.Tables(0).Rows
                ' CInt turns the ID into an integer before concatenation, so only a number reaches
                ' the SQL text; ItemID 42 gives "Delete from Item WHERE ItemID =42".
                strDeleteOutOfService = "Delete from Item WHERE ItemID =" & CInt(eachRow.Item("ItemID"))
                ExecuteNonQuery(strDeleteOutOfService)
            Next
        Catch ex As Exception
            MessageBox.Show("Error Removing Disposed Items:" & ex.Message)
        End Try
    End Sub

End Module
