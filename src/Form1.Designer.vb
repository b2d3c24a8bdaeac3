<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.SQLServerName = New System.Windows.Forms.TextBox()
            Me.DBName = New System.Windows.Forms.TextBox()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.DefaultDB = New System.Windows.Forms.Button()
            Me.ServerNames = New System.Windows.Forms.ComboBox()
            Me.PrinterNames = New System.Windows.Forms.ComboBox()
            Me.UserNames = New System.Windows.Forms.ComboBox()
            Me.Label3 = New System.Windows.Forms.Label()
            Me.Label4 = New System.Windows.Forms.Label()
            Me.Label5 = New System.Windows.Forms.Label()
            Me.UseDB = New System.Windows.Forms.Button()
            Me.Label6 = New System.Windows.Forms.Label()
            Me.Label7 = New System.Windows.Forms.Label()
            Me.EndTime = New System.Windows.Forms.DateTimePicker()
            Me.StartTime = New System.Windows.Forms.DateTimePicker()
            Me.GroupBox1 = New System.Windows.Forms.GroupBox()
            Me.Clear = New System.Windows.Forms.Button()
            Me.Search = New System.Windows.Forms.Button()
            Me.GroupBox2 = New System.Windows.Forms.GroupBox()
            Me.JobType = New System.Windows.Forms.ComboBox()
            Me.Label9 = New System.Windows.Forms.Label()
            Me.Continuous = New System.Windows.Forms.CheckBox()
            Me.JobName = New System.Windows.Forms.TextBox()
            Me.Label8 = New System.Windows.Forms.Label()
            Me.SearchAndClip = New System.Windows.Forms.Button()
            Me.Results = New System.Windows.Forms.ListView()
            Me.ResultMessage = New System.Windows.Forms.Label()
            Me.GroupBox1.SuspendLayout()
            Me.GroupBox2.SuspendLayout()
            Me.SuspendLayout()
            '
            'SQLServerName
            '
            Me.SQLServerName.Location = New System.Drawing.Point(9, 32)
            Me.SQLServerName.Name = "SQLServerName"
            Me.SQLServerName.Size = New System.Drawing.Size(163, 20)
            Me.SQLServerName.TabIndex = 0
            '
            'DBName
            '
            Me.DBName.Location = New System.Drawing.Point(178, 32)
            Me.DBName.Name = "DBName"
            Me.DBName.Size = New System.Drawing.Size(79, 20)
            Me.DBName.TabIndex = 1
            '
            'Label1
            '
            Me.Label1.AutoSize = True
            Me.Label1.Location = New System.Drawing.Point(6, 16)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(62, 13)
            Me.Label1.TabIndex = 2
            Me.Label1.Text = "SQL-Server"
            '
            'Label2
            '
            Me.Label2.AutoSize = True
            Me.Label2.Location = New System.Drawing.Point(175, 16)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(22, 13)
            Me.Label2.TabIndex = 3
            Me.Label2.Text = "DB"
            '
            'DefaultDB
            '
            Me.DefaultDB.Location = New System.Drawing.Point(263, 11)
            Me.DefaultDB.Name = "DefaultDB"
            Me.DefaultDB.Size = New System.Drawing.Size(55, 23)
            Me.DefaultDB.TabIndex = 3
            Me.DefaultDB.Text = "Default"
            Me.DefaultDB.UseVisualStyleBackColor = True
            '
            'ServerNames
            '
            Me.ServerNames.FormattingEnabled = True
            Me.ServerNames.Location = New System.Drawing.Point(9, 32)
            Me.ServerNames.Name = "ServerNames"
            Me.ServerNames.Size = New System.Drawing.Size(121, 21)
            Me.ServerNames.TabIndex = 0
            '
            'PrinterNames
            '
            Me.PrinterNames.FormattingEnabled = True
            Me.PrinterNames.Location = New System.Drawing.Point(136, 32)
            Me.PrinterNames.Name = "PrinterNames"
            Me.PrinterNames.Size = New System.Drawing.Size(121, 21)
            Me.PrinterNames.TabIndex = 1
            '
            'UserNames
            '
            Me.UserNames.FormattingEnabled = True
            Me.UserNames.Location = New System.Drawing.Point(263, 32)
            Me.UserNames.Name = "UserNames"
            Me.UserNames.Size = New System.Drawing.Size(121, 21)
            Me.UserNames.TabIndex = 2
            '
            'Label3
            '
            Me.Label3.AutoSize = True
            Me.Label3.Location = New System.Drawing.Point(6, 16)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(66, 13)
            Me.Label3.TabIndex = 8
            Me.Label3.Text = "ServerName"
            '
            'Label4
            '
            Me.Label4.AutoSize = True
            Me.Label4.Location = New System.Drawing.Point(133, 16)
            Me.Label4.Name = "Label4"
            Me.Label4.Size = New System.Drawing.Size(65, 13)
            Me.Label4.TabIndex = 9
            Me.Label4.Text = "PrinterName"
            '
            'Label5
            '
            Me.Label5.AutoSize = True
            Me.Label5.Location = New System.Drawing.Point(260, 16)
            Me.Label5.Name = "Label5"
            Me.Label5.Size = New System.Drawing.Size(57, 13)
            Me.Label5.TabIndex = 10
            Me.Label5.Text = "UserName"
            '
            'UseDB
            '
            Me.UseDB.Location = New System.Drawing.Point(263, 34)
            Me.UseDB.Name = "UseDB"
            Me.UseDB.Size = New System.Drawing.Size(55, 23)
            Me.UseDB.TabIndex = 2
            Me.UseDB.Text = "Use"
            Me.UseDB.UseVisualStyleBackColor = True
            '
            'Label6
            '
            Me.Label6.AutoSize = True
            Me.Label6.Location = New System.Drawing.Point(6, 56)
            Me.Label6.Name = "Label6"
            Me.Label6.Size = New System.Drawing.Size(51, 13)
            Me.Label6.TabIndex = 16
            Me.Label6.Text = "Start time"
            '
            'Label7
            '
            Me.Label7.AutoSize = True
            Me.Label7.Location = New System.Drawing.Point(156, 56)
            Me.Label7.Name = "Label7"
            Me.Label7.Size = New System.Drawing.Size(48, 13)
            Me.Label7.TabIndex = 15
            Me.Label7.Text = "End time"
            '
            'EndTime
            '
            Me.EndTime.CustomFormat = "yyyy-MM-dd HH:mm"
            Me.EndTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
            Me.EndTime.Location = New System.Drawing.Point(159, 72)
            Me.EndTime.Name = "EndTime"
            Me.EndTime.Size = New System.Drawing.Size(144, 20)
            Me.EndTime.TabIndex = 5
            '
            'StartTime
            '
            Me.StartTime.CustomFormat = "yyyy-MM-dd HH:mm"
            Me.StartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
            Me.StartTime.Location = New System.Drawing.Point(9, 72)
            Me.StartTime.Name = "StartTime"
            Me.StartTime.Size = New System.Drawing.Size(144, 20)
            Me.StartTime.TabIndex = 4
            '
            'GroupBox1
            '
            Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.GroupBox1.Controls.Add(Me.Label1)
            Me.GroupBox1.Controls.Add(Me.SQLServerName)
            Me.GroupBox1.Controls.Add(Me.DBName)
            Me.GroupBox1.Controls.Add(Me.Label2)
            Me.GroupBox1.Controls.Add(Me.DefaultDB)
            Me.GroupBox1.Controls.Add(Me.UseDB)
            Me.GroupBox1.Location = New System.Drawing.Point(667, 12)
            Me.GroupBox1.Name = "GroupBox1"
            Me.GroupBox1.Size = New System.Drawing.Size(329, 64)
            Me.GroupBox1.TabIndex = 2
            Me.GroupBox1.TabStop = False
            Me.GroupBox1.Text = "Database"
            '
            'Clear
            '
            Me.Clear.Location = New System.Drawing.Point(476, 16)
            Me.Clear.Name = "Clear"
            Me.Clear.Size = New System.Drawing.Size(75, 23)
            Me.Clear.TabIndex = 9
            Me.Clear.Text = "Clear"
            Me.Clear.UseVisualStyleBackColor = True
            '
            'Search
            '
            Me.Search.Location = New System.Drawing.Point(557, 16)
            Me.Search.Name = "Search"
            Me.Search.Size = New System.Drawing.Size(75, 23)
            Me.Search.TabIndex = 10
            Me.Search.Text = "Search"
            Me.Search.UseVisualStyleBackColor = True
            '
            'GroupBox2
            '
            Me.GroupBox2.Controls.Add(Me.JobType)
            Me.GroupBox2.Controls.Add(Me.Label9)
            Me.GroupBox2.Controls.Add(Me.Continuous)
            Me.GroupBox2.Controls.Add(Me.JobName)
            Me.GroupBox2.Controls.Add(Me.Label8)
            Me.GroupBox2.Controls.Add(Me.SearchAndClip)
            Me.GroupBox2.Controls.Add(Me.Label3)
            Me.GroupBox2.Controls.Add(Me.Search)
            Me.GroupBox2.Controls.Add(Me.ServerNames)
            Me.GroupBox2.Controls.Add(Me.Clear)
            Me.GroupBox2.Controls.Add(Me.PrinterNames)
            Me.GroupBox2.Controls.Add(Me.UserNames)
            Me.GroupBox2.Controls.Add(Me.Label6)
            Me.GroupBox2.Controls.Add(Me.Label4)
            Me.GroupBox2.Controls.Add(Me.Label7)
            Me.GroupBox2.Controls.Add(Me.Label5)
            Me.GroupBox2.Controls.Add(Me.EndTime)
            Me.GroupBox2.Controls.Add(Me.StartTime)
            Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
            Me.GroupBox2.Name = "GroupBox2"
            Me.GroupBox2.Size = New System.Drawing.Size(646, 106)
            Me.GroupBox2.TabIndex = 0
            Me.GroupBox2.TabStop = False
            Me.GroupBox2.Text = "Search"
            '
            'JobType
            '
            Me.JobType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.JobType.FormattingEnabled = True
            Me.JobType.Location = New System.Drawing.Point(390, 32)
            Me.JobType.Name = "JobType"
            Me.JobType.Size = New System.Drawing.Size(80, 21)
            Me.JobType.TabIndex = 3
            '
            'Label9
            '
            Me.Label9.AutoSize = True
            Me.Label9.Location = New System.Drawing.Point(387, 15)
            Me.Label9.Name = "Label9"
            Me.Label9.Size = New System.Drawing.Size(48, 13)
            Me.Label9.TabIndex = 23
            Me.Label9.Text = "JobType"
            '
            'Continuous
            '
            Me.Continuous.Appearance = System.Windows.Forms.Appearance.Button
            Me.Continuous.AutoSize = True
            Me.Continuous.Location = New System.Drawing.Point(481, 70)
            Me.Continuous.Name = "Continuous"
            Me.Continuous.Size = New System.Drawing.Size(70, 23)
            Me.Continuous.TabIndex = 8
            Me.Continuous.Text = "Continuous"
            Me.Continuous.UseVisualStyleBackColor = True
            '
            'JobName
            '
            Me.JobName.Location = New System.Drawing.Point(309, 72)
            Me.JobName.Name = "JobName"
            Me.JobName.Size = New System.Drawing.Size(161, 20)
            Me.JobName.TabIndex = 6
            '
            'Label8
            '
            Me.Label8.AutoSize = True
            Me.Label8.Location = New System.Drawing.Point(306, 56)
            Me.Label8.Name = "Label8"
            Me.Label8.Size = New System.Drawing.Size(52, 13)
            Me.Label8.TabIndex = 22
            Me.Label8.Text = "JobName"
            '
            'SearchAndClip
            '
            Me.SearchAndClip.Location = New System.Drawing.Point(476, 42)
            Me.SearchAndClip.Name = "SearchAndClip"
            Me.SearchAndClip.Size = New System.Drawing.Size(156, 23)
            Me.SearchAndClip.TabIndex = 7
            Me.SearchAndClip.Text = "Search (and add to clipboard)"
            Me.SearchAndClip.UseVisualStyleBackColor = True
            '
            'Results
            '
            Me.Results.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.Results.HideSelection = False
            Me.Results.Location = New System.Drawing.Point(12, 124)
            Me.Results.Name = "Results"
            Me.Results.Size = New System.Drawing.Size(984, 217)
            Me.Results.TabIndex = 3
            Me.Results.UseCompatibleStateImageBehavior = False
            '
            'ResultMessage
            '
            Me.ResultMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.ResultMessage.Location = New System.Drawing.Point(664, 82)
            Me.ResultMessage.Name = "ResultMessage"
            Me.ResultMessage.Size = New System.Drawing.Size(332, 36)
            Me.ResultMessage.TabIndex = 1
            Me.ResultMessage.Text = "Initialzing..."
            '
            'Form1
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(1008, 353)
            Me.Controls.Add(Me.ResultMessage)
            Me.Controls.Add(Me.Results)
            Me.Controls.Add(Me.GroupBox2)
            Me.Controls.Add(Me.GroupBox1)
            Me.Name = "Form1"
            Me.Text = "PrintUsagePro"
            Me.GroupBox1.ResumeLayout(False)
            Me.GroupBox1.PerformLayout()
            Me.GroupBox2.ResumeLayout(False)
            Me.GroupBox2.PerformLayout()
            Me.ResumeLayout(False)

        End Sub

        Friend WithEvents SQLServerName As System.Windows.Forms.TextBox
        Friend WithEvents DBName As System.Windows.Forms.TextBox
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents DefaultDB As System.Windows.Forms.Button
    Friend WithEvents ServerNames As System.Windows.Forms.ComboBox
    Friend WithEvents PrinterNames As System.Windows.Forms.ComboBox
    Friend WithEvents UserNames As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UseDB As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents EndTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents StartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Clear As System.Windows.Forms.Button
    Friend WithEvents Search As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Results As System.Windows.Forms.ListView
    Friend WithEvents SearchAndClip As System.Windows.Forms.Button
    Friend WithEvents ResultMessage As System.Windows.Forms.Label
    Friend WithEvents JobName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Continuous As System.Windows.Forms.CheckBox
    Friend WithEvents JobType As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label

End Class
