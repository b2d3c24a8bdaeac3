' Lets a user pick a SQL Server database, filter its PrintLog table and list the matching print
' jobs in a ListView, with totals for jobs, passthrough jobs, pages and bytes. The Search button,
' the SearchAndClip button and the continuous timer all call FetchDataToUI. It builds WHERE
' clauses with matching parameters, gets rows from DBAccessClass as dictionaries, and passes each
' row to AddEntryToResults and, when asked, to AddEntryToClip. Server and database names are kept
' in My.Settings, and ConnString reads them on every query, so UseDB and DefaultDB change the
' target for the next call. ClearForm, first run by the OneShotUI timer after load, resets the
' filters and reloads the combo box lists and result columns. Option Compare Text makes the string
' comparisons here ignore case.
Option Compare Text
Imports System.Text

Public Class Form1
    ''' <summary>This class contains the data fetched from the Database for one PrintJob.
    ''' </summary>
    Private Class JobInfoClass
        Public TimeStamp As Date
        Public ServerName As String = String.Empty
        Public JobName As String = String.Empty
        Public PrinterName As String = String.Empty
        Public UserName As String = String.Empty
        Public PageCount As Long = 0
        Public ByteCount As Long = 0
        ''' <summary>
        ''' Filled from the RecordID column and shown under the EvtLogRecordID header in both the
        ''' list and the clipboard text.
        ''' </summary>
        Public RecordID As Long = 0
    End Class

    ''' <summary>
    ''' FetchDataToUI maps each value to a PageCount condition: Any adds none, PassThrough adds
    ''' PageCount = 0, and Windows adds PageCount &lt;&gt; 0.
    ''' </summary>
    Private Enum JobTypeEnum
        Any
        PassThrough
        Windows
    End Enum

#Region "Form stuff"

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Uses the designer size as the minimum, so the window can grow but never shrink below its
        ' initial layout.
        MinimumSize = Size
        Icon = hIcons.GetApplicationIcon(Icon)
        hFileSystem.SetStartMenuLinkLazyCat(True, True)

        ' Blank or whitespace-only settings fall back to the defaults, so ConnString never builds
        ' an empty Data Source or Initial Catalog.
        If My.Settings.DB.Trim.Length = 0 Then My.Settings.DB = My.Settings.DefaultDB
        If My.Settings.Server.Trim.Length = 0 Then My.Settings.Server = My.Settings.DefaultServer
        SQLServerName.Text = My.Settings.Server
        DBName.Text = My.Settings.DB

        ' ClearForm queries the database, so running it from this timer lets the form appear first
        ' instead of blocking the load.
        OneShotUI.Interval = 200 ' UI will spring in after a small delay, allowing the form to open.
        OneShotUI.Start()
        ' This timer starts idle polling at one second; the tick handler switches it to ten
        ' seconds while Continuous is checked.
        ContinuousTimer.Interval = 1 * 1000
        ContinuousTimer.Start()

        AcceptButton = Search
        ' The combo box holds the enum values themselves, so FetchDataToUI compares SelectedItem
        ' directly with JobTypeEnum members.
        JobType.DataSource = [Enum].GetValues(GetType(JobTypeEnum))
        JobType.SelectedItem = JobTypeEnum.Any
    End Sub

    Private Sub UseDB_Click(sender As Object, e As EventArgs) Handles UseDB.Click
        ' Semicolons become underscores so a typed name cannot add further key=value pairs to the
        ' string that ConnString builds.
        DBName.Text = DBName.Text.Trim.Replace(";", "_")
        My.Settings.DB = DBName.Text
        SQLServerName.Text = SQLServerName.Text.Trim.Replace(";", "_")
        My.Settings.Server = SQLServerName.Text

        ' Reloads the filter lists from the newly chosen database.
        ClearForm()
    End Sub

    Private Sub DefaultDB_Click(sender As Object, e As EventArgs) Handles DefaultDB.Click
        ' Like UseDB, this reloads the filter lists from the default database.
        My.Settings.DB = My.Settings.DefaultDB
        My.Settings.Server = My.Settings.DefaultServer
        SQLServerName.Text = My.Settings.Server
        DBName.Text = My.Settings.DB
        ClearForm()
    End Sub

    Private Sub Clear_Click(sender As Object, e As EventArgs) Handles Clear.Click
        ClearForm()
    End Sub

    Private Sub ClearForm()
        ResultMessage.Text = "OK."
        ' Both ends fall on midnight of today's date, so the default window runs from 30 days
        ' before to 30 days after today at 00:00.
        StartTime.Value = Date.Today - TimeSpan.FromDays(30)
        EndTime.Value = Date.Today + TimeSpan.FromDays(30)
        JobName.ResetText()
        SetupComboboxes()
        SetupResultsView()
    End Sub

    Private Sub Search_Click(sender As Object, e As EventArgs) Handles Search.Click
        FetchDataToUI(False, False)
    End Sub

    Private Sub SearchAndClip_Click(sender As Object, e As EventArgs) Handles SearchAndClip.Click
        FetchDataToUI(AlsoClipboard:=True, OnlyTop50:=False)
    End Sub

    Private WithEvents ContinuousTimer As New Timer
    Private Sub ContinuousTimer_Tick(sender As Object, e As EventArgs) Handles ContinuousTimer.Tick
        ' Stopping first means no second tick can run while FetchDataToUI is busy, because
        ' FetchDataToUI calls Application.DoEvents; the timer is started again at the end.
        ContinuousTimer.Stop()
        ' The top-50 fetch ignores the time range, so the pickers are disabled while Continuous is
        ' checked.
        StartTime.Enabled = Not Continuous.Checked
        EndTime.Enabled = Not Continuous.Checked
        If Not Continuous.Checked Then
            ContinuousTimer.Interval = 1 * 1000
        Else
            ContinuousTimer.Interval = 10 * 1000
            FetchDataToUI(AlsoClipboard:=False, OnlyTop50:=True)
        End If
        ContinuousTimer.Start()
    End Sub

    Private Sub SetupResultsView()
        With Results
            .Clear()
            .CheckBoxes = False
            .AllowColumnReorder = False
            .FullRowSelect = True
            .GridLines = True
            .View = View.Details
            .Columns.Add("TimeStamp")
            .Columns.Add("Server")
            .Columns.Add("Printer")
            .Columns.Add("Job")
            .Columns.Add("User")
            .Columns.Add("PageCount")
            .Columns.Add("ByteCount")
            .Columns.Add("EvtLogRecordID")
        End With
    End Sub

    Private Sub AddEntryToResults(Entry As JobInfoClass)
        With Results
            ' Static values survive between calls and between searches, so the first row of a new
            ' search continues the alternation left by the previous one.
            Static RowWhite As Boolean = False
            ' Captured once, on the first call, as the list's own back colour for the rows that
            ' are not shaded.
            Static StandardBackColor As Color = .BackColor
            Dim LvItem As New ListViewItem(Entry.TimeStamp)
            LvItem.SubItems.Add(Entry.ServerName)
            LvItem.SubItems.Add(Entry.PrinterName)
            LvItem.SubItems.Add(Entry.JobName)
            LvItem.SubItems.Add(Entry.UserName)
            LvItem.SubItems.Add(Entry.PageCount)
            LvItem.SubItems.Add(Entry.ByteCount)
            LvItem.SubItems.Add(Entry.RecordID)
            RowWhite = Not RowWhite
            If RowWhite Then LvItem.BackColor = Color.WhiteSmoke Else LvItem.BackColor = StandardBackColor
            .Items.Add(LvItem)
        End With
    End Sub

    ''' <summary>
    ''' The caller drives a sequence of calls on a static buffer: one call with Clear to start a
    ''' header row, one call per Entry to append a tab-separated line, and one call with Finish to
    ''' copy the text and start a fresh buffer.
    ''' </summary>
    Private Sub AddEntryToClip(Entry As JobInfoClass, Clear As Boolean, Finish As Boolean)
        Static ClipText As New StringBuilder(10 * 1024)
        If Clear Then
            ClipText = New StringBuilder(10 * 1024)
            With ClipText
                .Append("TimeStamp") : .Append(vbTab)
                .Append("Server") : .Append(vbTab)
                .Append("Printer") : .Append(vbTab)
                .Append("Job") : .Append(vbTab)
                .Append("User") : .Append(vbTab)
                .Append("PageCount") : .Append(vbTab)
                .Append("ByteCount") : .Append(vbTab)
                .AppendLine("EvtLogRecordID")
            End With
        End If
        If Finish Then
            Try
                ' A failed copy is reported in a message box, and the buffer is still replaced
                ' afterwards, so the rows are lost either way.
                My.Computer.Clipboard.SetText(ClipText.ToString, TextDataFormat.UnicodeText)
            Catch ex As Exception
                MsgBox("Error adding to clipboard." & vbNewLine & ex.ToString)
            End Try
            ClipText = New StringBuilder(10 * 1024)
            GC.Collect()
        End If
        If Entry IsNot Nothing Then
            With ClipText
                .Append(Entry.TimeStamp.ToString) : .Append(vbTab)
                .Append(Entry.ServerName) : .Append(vbTab)
                .Append(Entry.PrinterName) : .Append(vbTab)
                .Append(Entry.JobName) : .Append(vbTab)
                .Append(Entry.UserName) : .Append(vbTab)
                .Append(Entry.PageCount.ToString) : .Append(vbTab)
                .Append(Entry.ByteCount.ToString) : .Append(vbTab)
                .AppendLine(Entry.RecordID)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Gives each column the larger of its content width and its header width. For example, content
    ''' 120 and header 60 ends at 120, while content 80 and header 150 keeps 150.
    ''' </summary>
    Public Shared Sub AutoSizeListView(ByRef ListView As ListView)
        Dim Index As Integer
        For Index = 0 To ListView.Columns.Count - 1
            ListView.AutoResizeColumn(Index, ColumnHeaderAutoResizeStyle.ColumnContent)
            Dim MaxColWidth As Integer = ListView.Columns(Index).Width
            ListView.AutoResizeColumn(Index, ColumnHeaderAutoResizeStyle.HeaderSize)
            ' The header resize has narrowed the column below its content width, so the content
            ' width is applied again.
            If ListView.Columns(Index).Width < MaxColWidth Then
                ListView.AutoResizeColumn(Index, ColumnHeaderAutoResizeStyle.ColumnContent)
            End If
        Next Index
    End Sub

#End Region ' Form stuff

#Region "Fetching data"

    Private Sub FetchDataToUI(AlsoClipboard As Boolean, OnlyTop50 As Boolean)
        ResultMessage.Text = "Working."
        ' Lets the "Working." text paint before the query blocks the UI thread.
        Application.DoEvents()
        Results.BeginUpdate()
        ' Clears all items and rebuilds the columns, so every fetch replaces the previous results
        ' rather than adding to them.
        SetupResultsView()
        Dim ServerName As String = ServerNames.Text.Trim
        Dim PrinterName As String = PrinterNames.Text.Trim
        Dim UserName As String = UserNames.Text.Trim
        Dim JobName As String = Me.JobName.Text.Trim
        Try
            Dim DBAccess As New DBAccessClass(False)
            Dim WhereClauses As New List(Of String)
            Dim FromClause As String = "FROM [dbo].[PrintLog]"

            ' Server and printer must match exactly, while user and job names below are wrapped in
            ' % for a LIKE substring match.
            If ServerName <> "" Then
                DBAccess.Parameters.Add(New DBAccessClass.ParameterClass("@ServerName", ServerName))
                WhereClauses.Add("ServerName = @ServerName")
            End If
            If PrinterName <> "" Then
                DBAccess.Parameters.Add(New DBAccessClass.ParameterClass("@PrinterName", PrinterName))
                WhereClauses.Add("PrinterName = @PrinterName")
            End If
            If UserName <> "" Then
                DBAccess.Parameters.Add(New DBAccessClass.ParameterClass("@UserName", "%" & UserName & "%"))
                WhereClauses.Add("UserName like @UserName")
            End If
            If JobName <> "" Then
                DBAccess.Parameters.Add(New DBAccessClass.ParameterClass("@JobName", "%" & JobName & "%"))
                WhereClauses.Add("JobName like @JobName")
            End If
            If JobType.SelectedItem = JobTypeEnum.PassThrough Then
                WhereClauses.Add("PageCount = 0")
            ElseIf JobType.SelectedItem = JobTypeEnum.Windows Then
                WhereClauses.Add("PageCount <> 0")
            End If

            Dim Table As List(Of Dictionary(Of String, Object))

            If Not OnlyTop50 Then
                DBAccess.Parameters.Add(New DBAccessClass.ParameterClass("@StartTime", StartTime.Value))
                DBAccess.Parameters.Add(New DBAccessClass.ParameterClass("@EndTime", EndTime.Value))
                WhereClauses.Add("TimeStamp >= @StartTime AND TimeStamp <= @EndTime")

                ' First select count
                Dim WhereClauseString As String = GetWhereClauseString(WhereClauses)
                ' The row count is read first so the user can be warned before a very large result
                ' is loaded.
                Table = DBAccess.QueryDB("SELECT COUNT(*) AS Count " & FromClause & WhereClauseString, ConnString, Nothing, False, 100)
                Dim Count As Long = 0
                For Each DictionaryRow As Dictionary(Of String, Object) In Table
                    If DictionaryRow.TryGetValue("Count", Count) Then Exit For
                Next
                ' For example, 150,000 rows asks once and, on Yes, loads all of them. 250,000 rows
                ' asks twice: Yes to the second question loads the newest 200,000, and No loads
                ' all rows. Answering No to the first question leaves the list empty.
                If Count > 100000 Then
                    If MsgBox(Count.ToString("N0") & " records. Do you want to try showing them?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Try
                End If
                If Count > 200000 Then
                    If MsgBox("Really? How about only the top " & 200000I.ToString("N0") & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Table = DBAccess.QueryDB("SELECT TOP 200000 * " & FromClause & WhereClauseString & "ORDER BY TimeStamp DESC", ConnString, Nothing, False, 100)
                    Else
                        Table = DBAccess.QueryDB("SELECT * " & FromClause & WhereClauseString & "ORDER BY TimeStamp DESC", ConnString, Nothing, False, 100)
                    End If
                Else
                    Table = DBAccess.QueryDB("SELECT * " & FromClause & WhereClauseString & "ORDER BY TimeStamp DESC", ConnString, Nothing, False, 100)
                End If

            Else
                Dim WhereClauseString As String = GetWhereClauseString(WhereClauses)
                ' Continuous mode shows only the 50 newest jobs that match the other filters; it
                ' skips the count query and the time range.
                Table = DBAccess.QueryDB("SELECT TOP 50 * " & FromClause & WhereClauseString & "ORDER BY TimeStamp DESC", ConnString, Nothing, False, 100)
            End If

            Dim JobCount As Long = 0
            Dim PageCount As Long = 0
            Dim ByteCount As Long = 0
            Dim PassThroughJobCount As Long = 0
            ' Starts a new clipboard buffer with its header row before any rows are added.
            If AlsoClipboard Then AddEntryToClip(Nothing, True, False)
            For Each DictionaryRow As Dictionary(Of String, Object) In Table
                Dim JobInfo As New JobInfoClass
                DictionaryRow.TryGetValue("TimeStamp", JobInfo.TimeStamp)
                DictionaryRow.TryGetValue("ServerName", JobInfo.ServerName)
                DictionaryRow.TryGetValue("JobName", JobInfo.JobName)
                DictionaryRow.TryGetValue("PrinterName", JobInfo.PrinterName)
                DictionaryRow.TryGetValue("UserName", JobInfo.UserName)
                DictionaryRow.TryGetValue("PageCount", JobInfo.PageCount)
                DictionaryRow.TryGetValue("ByteCount", JobInfo.ByteCount)
                DictionaryRow.TryGetValue("RecordID", JobInfo.RecordID)
                JobCount += 1
                PageCount += JobInfo.PageCount
                ByteCount += JobInfo.ByteCount
                ' Counts jobs with zero pages but some bytes, so a job with zero pages and zero
                ' bytes matches the PassThrough filter but is not counted in this total.
                If JobInfo.PageCount = 0 AndAlso JobInfo.ByteCount > 0 Then PassThroughJobCount += 1
                AddEntryToResults(JobInfo)
                If AlsoClipboard Then AddEntryToClip(JobInfo, False, False)
            Next
            ResultMessage.Text = JobCount.ToString("N0") & " jobs, " &
                                 PassThroughJobCount.ToString("N0") & " passthrough (SAP), " &
                                 PageCount.ToString("N0") & " pages, " &
                                 ByteCount.ToString("N0") & " bytes."
            ' Copies the collected text and resets the buffer only after every row has been added.
            If AlsoClipboard Then AddEntryToClip(Nothing, False, True)
        Catch ex As Exception
            ' Replaces the buffer with a header-only one, so rows gathered before the error are
            ' dropped and nothing is copied.
            If AlsoClipboard Then AddEntryToClip(Nothing, True, False)
            ResultMessage.Text = "Error."
            MsgBox(ex.ToString)
        End Try
        ' Reached after both the normal and the error path, so the list is sized and EndUpdate
        ' follows the BeginUpdate above.
        AutoSizeListView(Results)
        If Results.Items.Count > 0 Then Results.Items(0).EnsureVisible()
        Results.EndUpdate()
    End Sub

    Private Function GetWhereClauseString(WhereClauses As List(Of String)) As String
        If WhereClauses.Count = 0 Then Return " "
        Dim WhereClauseStringBuilder As New StringBuilder(512)
        WhereClauseStringBuilder.Append(" WHERE")
        Dim MaxIndex As Integer = WhereClauses.Count - 1
        For Index As Integer = 0 To MaxIndex
            WhereClauseStringBuilder.Append(" ")
            WhereClauseStringBuilder.Append(WhereClauses(Index))
            ' AND is placed only between clauses, never after the last one.
            If Index < MaxIndex Then WhereClauseStringBuilder.Append(" AND")
        Next
        WhereClauseStringBuilder.Append(" ")
        Return WhereClauseStringBuilder.ToString
    End Function

    ''' <summary>This timer is the "autostart" timer. "config ui". It will reset stuff to default once.</summary>
    Private WithEvents OneShotUI As New Timer
    Private Sub OneShotUI_Tick(sender As Object, e As EventArgs) Handles OneShotUI.Tick
        OneShotUI.Stop()
        ' The static flag makes the reset run only once, even if this timer is started again.
        Static HasRun As Boolean = False
        If Not HasRun Then
            HasRun = True
            ClearForm()
            ResultMessage.Text = BuildInfo
        End If
    End Sub

    Private Sub SetupComboboxes()
        ' Each list starts with a blank entry, so an untouched filter stays empty and
        ' FetchDataToUI adds no condition for it.
        ServerNames.Items.Clear() : ServerNames.Items.Add("")
        PrinterNames.Items.Clear() : PrinterNames.Items.Add("")
        UserNames.Items.Clear() : UserNames.Items.Add("")
        Try
            Dim DBAccess As New DBAccessClass(False)
            Dim EntriesTable As List(Of Dictionary(Of String, Object))
            Dim ServerNameString As String
            Dim PrinterNameString As String
            Dim UserNameString As String
            EntriesTable = DBAccess.QueryDB("SELECT DISTINCT [ServerName] FROM [dbo].[PrintLog] ORDER BY [ServerName] ASC", ConnString, Nothing, False, 100)
            For Each DictionaryRow As Dictionary(Of String, Object) In EntriesTable
                DictionaryRow.TryGetValue("ServerName", ServerNameString)
                ServerNames.Items.Add(ServerNameString)
            Next
            EntriesTable = DBAccess.QueryDB("SELECT DISTINCT [PrinterName] FROM [dbo].[PrintLog] ORDER BY [PrinterName] ASC", ConnString, Nothing, False, 100)
            For Each DictionaryRow As Dictionary(Of String, Object) In EntriesTable
                DictionaryRow.TryGetValue("PrinterName", PrinterNameString)
                PrinterNames.Items.Add(PrinterNameString)
            Next
            EntriesTable = DBAccess.QueryDB("SELECT DISTINCT [UserName] FROM [dbo].[PrintLog] ORDER BY [UserName] ASC", ConnString, Nothing, False, 100)
            For Each DictionaryRow As Dictionary(Of String, Object) In EntriesTable
                DictionaryRow.TryGetValue("UserName", UserNameString)
                UserNames.Items.Add(UserNameString)
            Next
        Catch ex As Exception
            ' The connection string is shown so the user can see which server and database failed.
            MsgBox("Error finding in use ServerNames, PrinterNames and UserNames." & vbNewLine & ConnString() & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Function ConnString() As String
        ' Uses the current Windows account for the login, and is rebuilt from the settings on
        ' every call.
        Return "Data Source=" & My.Settings.Server & "; Initial Catalog=" & My.Settings.DB & "; Integrated Security=True;"
    End Function

#End Region ' Fetching Data

End Class
