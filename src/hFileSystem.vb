' File system helpers.
Friend Module hFileSystem
    ''' <summary>
    ''' Puts an Internet shortcut to the running program into the Start Menu programs folder, under
    ''' LazyCat. Does nothing where the system has no such folder.
    ''' </summary>
    Public Sub SetStartMenuLinkLazyCat(Create As Boolean, Overwrite As Boolean)
        Dim ProgramsFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
        If Not Create OrElse ProgramsFolder = "" Then Return
        Dim LinkFile As String = IO.Path.Combine(ProgramsFolder, "LazyCat", Application.ProductName & ".url")
        If IO.File.Exists(LinkFile) AndAlso Not Overwrite Then Return
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(LinkFile))
        IO.File.WriteAllText(LinkFile, "[InternetShortcut]" & vbCrLf & "URL=" & New Uri(Application.ExecutablePath).AbsoluteUri & vbCrLf)
    End Sub
End Module
