' Tests of PrintUsagePro's jobs through Form1, its buttons and handlers, over the SQL Server
' stand-in with print jobs that the tests put in, and of the rules those jobs rest on.
Imports System.Reflection
Imports NUnit.Framework
Imports PrintUsagePro
Imports Settings = PrintUsagePro.My.MySettings

''' <summary>
''' Builds the PrintUsage catalog once with five jobs, then opens a fresh Form1 before each test and
''' closes it after, so every test starts with Server localhost and DB PrintUsage. Tests drive the
''' form by setting control text and clicking its buttons, then read its lists, ResultMessage and
''' the Dialogs list that DialogCloser fills as it closes message boxes. NewCatalog, AddJob and
''' Query write through DBAccessClass to whichever catalog Settings.Default.DB names, so NewCatalog
''' must run before the AddJob calls meant for its catalog.
''' </summary>
<TestFixture>
Public Class Form1Tests
    Private Form As Form1
    ''' <summary>The text of each message box, closed by DialogCloser so none blocks a test.</summary>
    Private ReadOnly Dialogs As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, also inside the loop of a modal message box,
    ''' so it reaches a box that a button click is still blocked on.
    ''' </summary>
    Private WithEvents DialogCloser As New Timer With {.Interval = 100}

    <OneTimeSetUp>
    Public Sub CreateCatalog()
        NewCatalog("PrintUsage")
        ' Job 5 below is 40 days old, outside the default window of 30 days back that Clear sets,
        ' so the plain search leaves it out.
        AddJob(1, Now.AddDays(-3), "SRV1", "Report.docx", "HP1", "anna", 12, 5000)
        AddJob(2, Now.AddDays(-2), "SRV1", "SAP invoice", "HP1", "sapbatch", 0, 2000)
        AddJob(3, Now.AddDays(-1), "SRV2", "Budget.xlsx", "CAN2", "bert", 3, 1000)
        AddJob(4, Now.AddHours(-2), "SRV2", "SAP note", "CAN2", "sapbatch", 0, 0)
        AddJob(5, Now.AddDays(-40), "SRV1", "Old memo", "HP1", "anna", 1, 100)
        DialogCloser.Start()
    End Sub

    <SetUp>
    Public Sub OpenForm()
        ' Tests change these settings, so each test puts them back before the form reads them.
        Settings.Default.Server = "localhost"
        Settings.Default.DB = "PrintUsage"
        Dialogs.Clear()
        Form = New Form1
        Form.Show()
        ' Waits up to five seconds for ResultMessage to show BuildInfo, which is taken as the sign
        ' that the form has finished starting.
        WaitFor(Function() Form.ResultMessage.Text = BuildInfo)
    End Sub

    <TearDown>
    Public Sub CloseForm()
        Form.Close()
    End Sub

    <Test>
    Public Sub StartFallsBackToTheDefaultsAndShowsTheBuild()
        ' Closes the form SetUp opened so OpenForm can start another under blank settings;
        ' TearDown then closes that one.
        Form.Close()
        Settings.Default.Server = " "
        Settings.Default.DB = ""
        OpenForm()
        Assert.AreEqual("localhost", Form.SQLServerName.Text)
        Assert.AreEqual("PrintUsage", Form.DBName.Text)
        Assert.AreEqual("PrintUsage", Settings.Default.DB)
        Assert.AreEqual(BuildInfo, Form.ResultMessage.Text)
    End Sub

    <Test>
    Public Sub UseDBStoresTheNamesAndReloads()
        ' A name of its own each run, so the stored one can't be left from an earlier run.
        Dim Server As String = "nosuch_" & Now.Ticks
        ' Typed as " nosuch;123 " for a server stored as "nosuch_123": the form is expected to
        ' trim the text and turn ";" into "_", as "Print;Usage" becomes "Print_Usage".
        Form.SQLServerName.Text = " " & Server.Replace("_", ";") & " "
        Form.DBName.Text = "Print;Usage"
        Form.UseDB.PerformClick()
        Assert.AreEqual(Server, Form.SQLServerName.Text)
        Assert.AreEqual(Server, Settings.Default.Server)
        Assert.AreEqual("Print_Usage", Settings.Default.DB)
        ' The reload fails on the unknown server and names the connection string.
        Assert.That(String.Join("", Dialogs), Does.Contain("Data Source=" & Server & "; Initial Catalog=Print_Usage;"))
        ' The settings persist between runs.
        Settings.Default.Save()
        ' A new settings instance loads what Save wrote, not the values held in Settings.Default.
        Assert.AreEqual(Server, New Settings().Server)
    End Sub

    <Test>
    Public Sub DefaultDBPutsTheDefaultsBackAndReloads()
        ' With the server set elsewhere and the list emptied, a refilled list from localhost shows
        ' the defaults were restored and reloaded.
        Settings.Default.Server = "elsewhere"
        Form.SQLServerName.Text = "elsewhere"
        Form.ServerNames.Items.Clear()
        Form.DefaultDB.PerformClick()
        Assert.AreEqual("localhost", Form.SQLServerName.Text)
        Assert.AreEqual("localhost", Settings.Default.Server)
        Assert.AreEqual("PrintUsage", Settings.Default.DB)
        Assert.AreEqual({"", "SRV1", "SRV2"}, Form.ServerNames.Items.Cast(Of String).ToArray())
    End Sub

    <Test>
    Public Sub ClearResetsTheFiltersAndFillsTheLists()
        ' Filters changed first, so Clear has something to reset.
        Form.StartTime.Value = Date.Today.AddDays(-1)
        Form.JobName.Text = "memo"
        Form.Clear.PerformClick()
        Assert.AreEqual(Date.Today.AddDays(-30), Form.StartTime.Value)
        Assert.AreEqual(Date.Today.AddDays(30), Form.EndTime.Value)
        Assert.AreEqual("", Form.JobName.Text)
        Assert.AreEqual({"", "SRV1", "SRV2"}, Form.ServerNames.Items.Cast(Of String).ToArray())
        Assert.AreEqual({"", "CAN2", "HP1"}, Form.PrinterNames.Items.Cast(Of String).ToArray())
        Assert.AreEqual({"", "anna", "bert", "sapbatch"}, Form.UserNames.Items.Cast(Of String).ToArray())
        ' Eight columns, matching the eight header fields that SearchAndClip copies.
        Assert.AreEqual(8, Form.Results.Columns.Count)
        Assert.AreEqual(0, Dialogs.Count)
    End Sub

    <Test>
    Public Sub SearchListsTheMatchingJobsNewestFirstWithTotals()
        Form.Search.PerformClick()
        Assert.AreEqual("4 3 2 1", ListedRecordIDs())
        ' Jobs 1 to 4 fall in the window: pages 12+0+3+0=15, bytes 5000+2000+1000+0=8000.
        Assert.AreEqual("4 jobs, 1 passthrough (SAP), 15 pages, 8,000 bytes.", Form.ResultMessage.Text)

        Form.ServerNames.Text = "SRV1"
        Form.PrinterNames.Text = "HP1"
        Form.UserNames.Text = "NN"
        Form.JobName.Text = "o"
        Form.JobType.SelectedItem = Form.JobType.Items(2) ' Windows
        Form.StartTime.Value = Date.Today.AddDays(-50)
        Form.Search.PerformClick()
        ' Jobs 1 and 5 are anna's on SRV1 and HP1 with an "o" in the name; job 2 shares the
        ' server, printer and "o" but is left out by the Windows type. The start 50 days back
        ' brings in job 5.
        Assert.AreEqual("1 5", ListedRecordIDs())

        Form.ServerNames.Text = ""
        Form.PrinterNames.Text = ""
        Form.UserNames.Text = ""
        Form.JobName.Text = ""
        Form.JobType.SelectedItem = Form.JobType.Items(1) ' PassThrough
        Form.Search.PerformClick()
        ' The start date from the step above still holds; only the two sapbatch jobs remain,
        ' newest first.
        Assert.AreEqual("4 2", ListedRecordIDs())
    End Sub

    <Test>
    Public Sub SearchAndClipCopiesTheHeaderAndRows()
        Form.ServerNames.Text = "SRV2"
        Form.SearchAndClip.PerformClick()
        ' Splitting on both CR and LF with empty entries removed keeps CRLF line ends from giving
        ' blank lines.
        Dim Lines As String() = Clipboard.GetText().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        ' The header and SRV2's two jobs, 4 then 3.
        Assert.AreEqual(3, Lines.Length)
        Assert.AreEqual("TimeStamp" & vbTab & "Server" & vbTab & "Printer" & vbTab & "Job" & vbTab & "User" & vbTab & "PageCount" & vbTab & "ByteCount" & vbTab & "EvtLogRecordID", Lines(0))
        Assert.That(Lines(1), Does.EndWith(vbTab & "SRV2" & vbTab & "CAN2" & vbTab & "SAP note" & vbTab & "sapbatch" & vbTab & "0" & vbTab & "0" & vbTab & "4"))
        Assert.That(Lines(2), Does.EndWith(vbTab & "3"))
    End Sub

    <Test>
    Public Sub ContinuousListsTheNewest50AndDisablesTheDates()
        NewCatalog("Continuous")
        For RecordID As Integer = 1 To 55
            ' All 55 jobs lie about 100 days back, one minute apart, so listing them at all shows
            ' continuous mode ignores the dates.
            AddJob(RecordID, Now.AddDays(-100).AddMinutes(RecordID), "SRV1", "Job", "HP1", "anna", 1, 1)
        Next
        Settings.Default.DB = "Continuous"
        Form.Continuous.Checked = True
        WaitFor(Function() Form.Results.Items.Count > 0)
        Assert.AreEqual(50, Form.Results.Items.Count)
        ' Column 7 is EvtLogRecordID, so the first row is the newest record.
        Assert.AreEqual("55", Form.Results.Items(0).SubItems(7).Text)
        Assert.IsFalse(Form.StartTime.Enabled)
        Assert.IsFalse(Form.EndTime.Enabled)
        ' Continuous mode is switched off before TearDown closes the form.
        Form.Continuous.Checked = False
    End Sub

    <Test>
    Public Sub SearchOnAServerThatIsNotThereShowsError()
        Settings.Default.Server = "nosuch"
        Form.Search.PerformClick()
        Assert.AreEqual("Error.", Form.ResultMessage.Text)
        Assert.AreEqual(1, Dialogs.Count)
        Assert.AreEqual(0, Form.Results.Items.Count)
    End Sub

    <Test>
    Public Sub QueryDBBindsParametersByNameAndKeepsThem()
        ' False keeps the parameters, so the second pass of the loop runs with the same bindings.
        Dim DBAccess As New DBAccessClass(False)
        DBAccess.Parameters.Add(New DBAccessClass.ParameterClass("@UserName", "bert"))
        DBAccess.Parameters.Add(New DBAccessClass.ParameterClass("@PageCount", 3))
        ' The parameters were added in the opposite order to their places in the SQL, so a match
        ' shows binding by name.
        Dim SQL As String = "SELECT RecordID, JobName FROM [dbo].[PrintLog] WHERE PageCount = @PageCount AND UserName = @UserName"
        For Each Query As Integer In {1, 2}
            ' With Connection Nothing and KeepConnectionOpen False, each call opens and closes its
            ' own connection.
            Dim Table = DBAccess.QueryDB(SQL, "Data Source=localhost; Initial Catalog=PrintUsage;", Nothing, False, 100)
            Assert.AreEqual(1, Table.Count)
            Assert.AreEqual(3, Table(0)("RecordID"))
            Assert.AreEqual("Budget.xlsx", Table(0)("JobName"))
        Next
    End Sub

    Private Function ListedRecordIDs() As String
        Return String.Join(" ", Form.Results.Items.Cast(Of ListViewItem).Select(Function(Item) Item.SubItems(7).Text))
    End Function

    Private Sub DialogCloser_Tick(sender As Object, e As EventArgs) Handles DialogCloser.Tick
        ' ToList takes a copy because closing a dialog changes OpenForms during the loop.
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf Dialog Is Form1 Then Continue For
            ' The message box keeps its text in a field of its own.
            Dialogs.Add(String.Join(vbNewLine, Dialog.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(Field) Field.FieldType Is GetType(String)).Select(Function(Field) Field.GetValue(Dialog))))
            Dialog.Close()
        Next
    End Sub

    Private Shared Sub WaitFor(Condition As Func(Of Boolean))
        ' Polls every 10 ms for up to five seconds; DoEvents lets form handlers and DialogCloser
        ' ticks run. On timeout it returns quietly and leaves the assertion to fail.
        Dim Deadline As Date = Now.AddSeconds(5)
        While Not Condition() AndAlso Now < Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Makes an empty catalog that the stand-in serves, with the program's PrintLog table.</summary>
    Private Shared Sub NewCatalog(Name As String)
        ' A zero-byte file opens in SQLite as an empty database, and it replaces any earlier
        ' catalog of this name.
        IO.File.WriteAllBytes(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Name & ".sqlite"), {})
        Settings.Default.DB = Name
        Query(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PrintLog.sql")))
    End Sub

    Private Shared Sub AddJob(RecordID As Long, TimeStamp As Date, ServerName As String, JobName As String, PrinterName As String, UserName As String, PageCount As Integer, ByteCount As Long)
        ' VALUES is positional, so the arguments follow the table's column order.
        Query("INSERT INTO [dbo].[PrintLog] VALUES (@RecordID, @TimeStamp, @ServerName, @JobName, @PrinterName, @UserName, @PageCount, @ByteCount)",
              RecordID, TimeStamp, ServerName, JobName, PrinterName, UserName, PageCount, ByteCount)
    End Sub

    Private Shared Sub Query(SQL As String, ParamArray Values As Object())
        Dim DBAccess As New DBAccessClass(False)
        ' Names are matched by position, so Values must come in AddJob's order, eight at most;
        ' with none, as from NewCatalog, nothing is bound.
        Dim Names As String() = {"@RecordID", "@TimeStamp", "@ServerName", "@JobName", "@PrinterName", "@UserName", "@PageCount", "@ByteCount"}
        For Index As Integer = 0 To Values.Length - 1
            DBAccess.Parameters.Add(New DBAccessClass.ParameterClass(Names(Index), Values(Index)))
        Next
        DBAccess.QueryDB(SQL, "Data Source=localhost; Initial Catalog=" & Settings.Default.DB & ";", Nothing, False, 100)
    End Sub
End Class
