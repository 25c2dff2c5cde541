Imports NUnit.Framework.Api
Imports NUnit.Framework.Interfaces
Imports NUnit.Framework.Internal

''' <summary>
''' Runs every test of this assembly in this process, so that Application.StartupPath, where the
''' program keeps settings.ini, is this folder. Prints each result; the exit code counts failures.
''' </summary>
Public Module Runner

    Private ReadOnly Output As TextWriter = Console.Out

    Private Class Listener
        Implements ITestListener

        Public Sub TestStarted(test As ITest) Implements ITestListener.TestStarted
        End Sub

        Public Sub TestFinished(result As ITestResult) Implements ITestListener.TestFinished
            If result.Test.IsSuite Then Return
            Output.WriteLine($"{result.ResultState} {result.FullName} {result.Message}{result.StackTrace}")
        End Sub

        Public Sub TestOutput(output As TestOutput) Implements ITestListener.TestOutput
        End Sub

        Public Sub SendMessage(message As TestMessage) Implements ITestListener.SendMessage
        End Sub
    End Class

    Public Function Main(args As String()) As Integer
        Dim runner As New NUnitTestAssemblyRunner(New DefaultTestAssemblyBuilder())
        runner.Load(GetType(Runner).Assembly, New Dictionary(Of String, Object))
        Dim filter = If(args.Length = 0, TestFilter.Empty, TestFilter.FromXml($"<filter><test re=""1"">{args(0)}</test></filter>"))
        Dim result = runner.Run(New Listener(), filter)
        Output.WriteLine($"{result.PassCount} passed, {result.FailCount} failed")
        Return result.FailCount
    End Function
End Module
