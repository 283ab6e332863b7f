' Sends one error report through the library and prints the service's reply. Its six arguments are the
' from address and name, the to address and name, the subject and the HTML body; App.config points
' the endpoint at the Robot stand-in (stubs/Robot).
Module Program

    Sub Main(args As String())
        Console.WriteLine(Web.SendError(args(0), args(1), args(2), args(3), args(4), args(5)))
    End Sub

End Module
