' Runs every test here with NUnit's own runner on the main thread, as Windows Forms needs, prints
' each failure and then the line "N passed, N failed"; the exit code is the number of failures.
Imports NUnit.Framework.Api
Imports NUnit.Framework.Interfaces
Imports NUnit.Framework.Internal

Module TestRunner
    <STAThread>
    Function Main() As Integer
        Dim Runner As New NUnitTestAssemblyRunner(New DefaultTestAssemblyBuilder())
        Runner.Load(GetType(TestRunner).Assembly, New Dictionary(Of String, Object) From {{"NumberOfTestWorkers", 0}})
        Dim Result As ITestResult = Runner.Run(TestListener.NULL, TestFilter.Empty)
        PrintFailures(Result)
        Console.WriteLine($"{Result.PassCount} passed, {Result.FailCount} failed")
        Return Result.FailCount
    End Function

    Private Sub PrintFailures(Result As ITestResult)
        If Not Result.HasChildren AndAlso Result.ResultState.Status = TestStatus.Failed Then
            Console.WriteLine("FAILED " & Result.FullName & vbNewLine & Result.Message & vbNewLine & Result.StackTrace)
        End If
        For Each Child As ITestResult In Result.Children
            PrintFailures(Child)
        Next
    End Sub
End Module
