Imports System.Reflection
Imports System.Xml.Linq
Imports Mono.Data.Sqlite

''' <summary>
''' Shared by every test: the built program started once as a process on the empty data folder
''' (the start job creates AllaTor), then, in this process, the settings and device link that
''' Sub Main sets up.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Public ReadOnly ProgramFolder As String = Path.Combine(Path.GetTempPath(), "ams-" & Guid.NewGuid().ToString("N"))
    Public Program As Process

    Public Sub New()
        Directory.CreateDirectory(Path.GetDirectoryName(DeviceDatabase))
        Dim source As String = Path.Combine(SourceFolder, "src", "bin", "Debug", "net48")
        For Each strFile As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim target As String = ProgramFolder & strFile.Substring(source.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(strFile, target)
        Next
        ' The settings of a first start, whatever an earlier start wrote to the output folder.
        File.Copy(Path.Combine(SourceFolder, "src", "App.config"), Path.Combine(ProgramFolder, "AssetManagementSystem.exe.config"), True)
        Program = StartProgram()
        Dim waited As Stopwatch = Stopwatch.StartNew()
        While waited.Elapsed.TotalSeconds < 60
            Try
                If ProgramSetting("DataBaseCreated") = "1" Then Exit While
            Catch ex As Xml.XmlException
                ' Read while the program was rewriting the file.
            End Try
            Threading.Thread.Sleep(200)
        End While
        CallPrivate("ReadConfigurationSettings")
        x_Activesync = x_rapi.ActiveSync
        x_rapi.Connect()
    End Sub

    Public Function StartProgram() As Process
        Dim info As New ProcessStartInfo("mono", "AssetManagementSystem.exe")
        info.WorkingDirectory = ProgramFolder
        info.UseShellExecute = False
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(info)
    End Function

    Public Function ProgramSetting(ByVal strKey As String) As String
        Return ConfigValue(Path.Combine(ProgramFolder, "AssetManagementSystem.exe.config"), strKey)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Program.HasExited Then Program.Kill()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

Public Module Helpers

    Public ReadOnly DataFolder As String = Environment.GetEnvironmentVariable("AMS_DATA_FOLDER")
    Public ReadOnly DeviceDatabase As String = Path.Combine(Environment.GetEnvironmentVariable("AMS_DEVICE_FOLDER"), "My Documents", "AMS.sdf")
    Public ReadOnly SourceFolder As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(Helpers).Assembly.Location), "..", "..", "..", ".."))

    Public Function ConfigValue(ByVal strFile As String, ByVal strKey As String) As String
        Return XDocument.Load(strFile).Descendants("add").First(Function(e) e.Attribute("key").Value = strKey).Attribute("value").Value
    End Function

    ' ItemNoSuffix as it stands in this process's .config file.
    Public Function Suffix() As Integer
        Return CInt(ConfigValue(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile, "ItemNoSuffix"))
    End Function

    ' A Private Sub of mdlMain, called as its menu or icon event calls it.
    Public Sub CallPrivate(ByVal strName As String)
        Dim args() As Object = If(strName = "ReadConfigurationSettings", New Object() {}, New Object() {Nothing, EventArgs.Empty})
        GetType(frmMain).Assembly.GetType("AssetManagementSystem.mdlMain").GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
    End Sub

    Public Function TrayIcon() As NotifyIcon
        Return CType(GetType(frmMain).Assembly.GetType("AssetManagementSystem.mdlMain").GetProperty("ntfyIcon", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), NotifyIcon)
    End Function

    Public Sub Raise(ByVal target As Object, ByVal strMethod As String, ByVal args As EventArgs)
        target.GetType().GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {args})
    End Sub

    Private Function Field(ByVal target As Object, ByVal strName As String) As Object
        Return target.GetType().GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>
    ''' Runs action while a timer answers each message box (keeping its text; a Yes/No question
    ''' gets answer, the others OK), picks strFolder in a folder dialog, and hands every other form
    ''' that opens to onForm once.
    ''' </summary>
    Public Function Answering(ByVal action As Action, Optional ByVal answer As DialogResult = DialogResult.Yes,
                              Optional ByVal strFolder As String = Nothing, Optional ByVal onForm As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim timer As New Timer()
        timer.Interval = 50
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not f.Visible OrElse Not seen.Add(f) Then Continue For
                    Select Case f.GetType().Name
                        Case "MessageBoxForm"
                            texts.Add(CStr(Field(f, "msgbox_text")))
                            f.DialogResult = If(CType(Field(f, "msgbox_buttons"), MessageBoxButtons) = MessageBoxButtons.YesNo, answer, DialogResult.OK)
                        Case "DialogForm"
                            CType(Field(f, "owner"), FolderBrowserDialog).SelectedPath = strFolder
                            f.DialogResult = DialogResult.OK
                        Case Else
                            ' Later, from the message loop: a tick does not fire inside another tick.
                            If onForm IsNot Nothing Then f.BeginInvoke(onForm, f)
                    End Select
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    ' The office database through the program's own helpers.
    Public Function Office(ByVal strSql As String) As DataTable
        Return mdlSQLDatabaseMethods.ReturnDataset(strSql, "T").Tables(0)
    End Function

    Public Function Column(ByVal table As DataTable, ByVal strColumn As String) As List(Of String)
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) Convert.ToString(r(strColumn))).OrderBy(Function(s) s).ToList()
    End Function

    Public Sub AddLocationAndDescription(ByVal intCode As Integer, ByVal strName As String)
        mdlSQLDatabaseMethods.ExecuteNonQuery("INSERT INTO Location (LocationCode,LocationDescription) VALUES (" & intCode & ",'Loc " & strName & "')")
        mdlSQLDatabaseMethods.ExecuteNonQuery("INSERT INTO Description (DescriptionCode,DescriptionDescription) VALUES (" & intCode & ",'Desc " & strName & "')")
    End Sub

    Public Sub AddItem(ByVal strItemNo As String, ByVal strBarcode As String, ByVal intCode As Integer, ByVal blnOutOfService As Boolean)
        InsertIntoItem(strItemNo, CStr(intCode), "1", "2", "4", "5", CStr(intCode), "C" & strItemNo, "2", strBarcode, "S" & strItemNo, False, blnOutOfService, "AB", "2026-01-01")
    End Sub

    ' A new device database from stubs/Device/device.sql; the statements run on it after that.
    Public Sub MakeDevice(ByVal ParamArray statements() As String)
        File.Delete(DeviceDatabase)
        Using connection As New SqliteConnection("Data Source=" & DeviceDatabase)
            connection.Open()
            For Each strSql As String In {File.ReadAllText(Path.Combine(SourceFolder, "stubs", "Device", "device.sql"))}.Concat(statements)
                Using cmd As New SqliteCommand(strSql, connection)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Function Device(ByVal strSql As String) As DataTable
        Dim table As New DataTable
        Using connection As New SqliteConnection("Data Source=" & DeviceDatabase), cmd As New SqliteCommand(strSql, connection)
            Dim adapter As New SqliteDataAdapter(cmd)
            adapter.Fill(table)
        End Using
        Return table
    End Function

End Module
