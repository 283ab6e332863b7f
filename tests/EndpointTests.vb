' Choose the endpoint, with the default-credentials rule of Robot. App.config sets a localhost endpoint.
Public Class EndpointTests

    <Fact>
    Public Sub DefaultCredentialsFollowALocalEndpointUntilACallerSetsThem()
        Dim oRobot As New Robot()
        Assert.True(oRobot.UseDefaultCredentials)
        oRobot.Url = "http://robot.example.com/robot.asmx"
        Assert.False(oRobot.UseDefaultCredentials)

        oRobot = New Robot()
        oRobot.Url = "http://localhost:1023/robot.asmx"
        Assert.False(oRobot.UseDefaultCredentials)

        oRobot = New Robot()
        oRobot.UseDefaultCredentials = True
        oRobot.Url = "http://robot.example.com/robot.asmx"
        Assert.True(oRobot.UseDefaultCredentials)
    End Sub

End Class
