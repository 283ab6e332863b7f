' Runs the tests and ends the process through Environment.Exit. When Main just returns, Mono aborts the
' runner's background threads at shutdown, and now and then that crashes the process (exit 134) after
' every test has passed.
Module Program

    Sub Main(args As String())
        Environment.Exit(Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult())
    End Sub

End Module
