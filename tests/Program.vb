''' <summary>
''' Runs the tests, then leaves at once: Mono 6.8 can abort while it shuts down the runner's pool
''' threads after the dialog tests, which turns a passing run into exit code 134.
''' </summary>
Friend Module Program
    Private Declare Sub _exit Lib "libc" (ByVal status As Integer)

    Function Main(ByVal args As String()) As Integer
        Dim result = Xunit.Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult()
        Console.Out.Flush()
        _exit(result)
        Return result
    End Function
End Module
