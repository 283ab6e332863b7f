' Send an error report and wait for the reply. Needs the Robot stand-in on the endpoint in App.config.
Public Class SendErrorTests

    <Fact>
    Public Sub AnswersTheServicesReplyAndRaisesItsFault()
        Assert.True(Web.SendError("dev@example.com", "Dev", "ops@example.com", "Ops", "Crash in report", "<p>stack</p>"))
        Assert.ThrowsAny(Of SoapException)(Function() Web.SendError("dev@example.com", "Dev", "", "Ops", "Crash in report", "<p>stack</p>"))
    End Sub

End Class
