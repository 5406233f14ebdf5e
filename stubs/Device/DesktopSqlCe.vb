' Stand-in for Primeworks.DesktopSqlCe, the desktop's access to the SQL CE database on the
' handheld. A connection's "Data Source=" device path names a SQLite file (Mono.Data.Sqlite) at
' that path in the device folder (see RAPI.LocalPath); device.sql beside this file makes one.
Imports System.Data
Imports Mono.Data.Sqlite
Imports OpenNETCF.Desktop.Communication

Namespace Primeworks.DesktopSqlCe

    ' Keeps the name and key it is given; this stand-in makes and checks no key.
    Public Class License
        Public ReadOnly Name As String
        Public ReadOnly Key As String

        Public Sub New(ByVal strName As String, ByVal strKey As String)
            Name = strName
            Key = strKey
        End Sub
    End Class

    Public Class SqlCeException
        Inherits Exception

        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub
    End Class

    Public Class SqlCeConnection
        Implements IDisposable

        Public License As License
        Private strFile As String
        Friend Sqlite As SqliteConnection
        Private objDatabase As SqlCeDatabase

        Public Sub New(ByVal strConnectionString As String)
            For Each strPart As String In strConnectionString.Split(";"c)
                Dim pair() As String = strPart.Split("="c)
                If pair(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then strFile = RAPI.LocalPath(pair(1))
            Next
            objDatabase = New SqlCeDatabase(Me)
        End Sub

        Public ReadOnly Property SqlCeDatabase() As SqlCeDatabase
            Get
                Return objDatabase
            End Get
        End Property

        Public Sub Open()
            If Not IO.File.Exists(strFile) Then Throw New SqlCeException("The database file cannot be found: " & strFile)
            Sqlite = New SqliteConnection("Data Source=" & strFile)
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
            Sqlite = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ' The open SQLite connection, or SqlCeException when the connection is not open.
        Friend Function OpenSqlite() As SqliteConnection
            If Sqlite Is Nothing Then Throw New SqlCeException("The connection is not open.")
            Return Sqlite
        End Function

        Friend Function CreateCommand(ByVal strSql As String) As SqliteCommand
            Return New SqliteCommand(strSql, OpenSqlite())
        End Function

        ' Runs work on a command for strSql, disposed after it, with SQLite's errors as SqlCeException.
        Friend Function Run(Of T)(ByVal strSql As String, ByVal work As Func(Of SqliteCommand, T)) As T
            Try
                Using cmd As SqliteCommand = CreateCommand(strSql)
                    Return work(cmd)
                End Using
            Catch ex As SqliteException
                Throw New SqlCeException(ex.Message)
            End Try
        End Function
    End Class

    Public Class SqlCeDatabase
        Private objConnection As SqlCeConnection
        Private blnOpen As Boolean
        Private tables As New List(Of String)

        Friend Sub New(ByVal connection As SqlCeConnection)
            objConnection = connection
        End Sub

        Public Sub Open()
            objConnection.OpenSqlite()
            blnOpen = True
        End Sub

        Public Sub Close()
            blnOpen = False
        End Sub

        ' Reads the names of the database's tables.
        Public Sub LoadSchema()
            tables.Clear()
            Using cmd As SqliteCommand = objConnection.CreateCommand("SELECT name FROM sqlite_master WHERE type = 'table'"), reader As SqliteDataReader = cmd.ExecuteReader()
                While reader.Read()
                    tables.Add(reader.GetString(0))
                End While
            End Using
        End Sub

        Friend Function Connection() As SqlCeConnection
            If Not blnOpen Then Throw New SqlCeException("The database is not open.")
            Return objConnection
        End Function

        Friend Function HasTable(ByVal strTable As String) As Boolean
            LoadSchema()
            Return tables.Exists(Function(t) t.Equals(strTable, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Class SqlCeCommand
        Public CommandText As String
        Public Connection As SqlCeConnection

        Public Function ExecuteNonQuery() As Integer
            Return Connection.Run(CommandText, Function(cmd) cmd.ExecuteNonQuery())
        End Function

        Public Function ExecuteScalar() As Object
            Return Connection.Run(CommandText, Function(cmd) cmd.ExecuteScalar())
        End Function
    End Class

    Public Class SqlCeDataAdapter
        Private strSql As String
        Private objConnection As SqlCeConnection

        Public Sub New(ByVal strSelect As String, ByVal connection As SqlCeConnection)
            strSql = strSelect
            objConnection = connection
        End Sub

        Public Function Fill(ByVal ds As DataSet, ByVal strTable As String) As Integer
            Return objConnection.Run(strSql, Function(cmd) New SqliteDataAdapter(cmd).Fill(ds, strTable))
        End Function
    End Class

    ' Inserts every row of a reader into one table, column by column by name.
    Public Class SqlCeBatchInsert
        Implements IDisposable

        Private objDatabase As SqlCeDatabase
        Private strTable As String

        Public Sub New(ByVal database As SqlCeDatabase)
            objDatabase = database
        End Sub

        Public Sub Open(ByVal strTableName As String)
            objDatabase.Connection()
            If Not objDatabase.HasTable(strTableName) Then Throw New SqlCeException("The table does not exist: " & strTableName)
            strTable = strTableName
        End Sub

        Public Sub Execute(ByVal reader As IDataReader)
            Dim connection As SqlCeConnection = objDatabase.Connection()
            Using transaction As SqliteTransaction = connection.OpenSqlite().BeginTransaction()
                Dim names As New List(Of String)
                For i As Integer = 0 To reader.FieldCount - 1
                    names.Add(reader.GetName(i))
                Next
                Dim strInsert As String = "INSERT INTO [" & strTable & "] ([" & String.Join("],[", names) & "]) VALUES (@p" & String.Join(",@p", Enumerable.Range(0, names.Count)) & ")"
                While reader.Read()
                    connection.Run(strInsert,
                        Function(cmd)
                            For i As Integer = 0 To reader.FieldCount - 1
                                cmd.Parameters.AddWithValue("@p" & i, reader.GetValue(i))
                            Next
                            Return cmd.ExecuteNonQuery()
                        End Function)
                End While
                transaction.Commit()
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            strTable = Nothing
        End Sub
    End Class

End Namespace
