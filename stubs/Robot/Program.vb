' Stand-in for the Robot web service, which cannot be had here. SoapCore serves its one operation,
' SendError, at /robot.asmx; each call builds the mail and delivers it as one .eml file to the pickup
' folder "mail" beside this file. Start it on this machine only:
'   dotnet run --project stubs/Robot --urls http://localhost:8080

<ServiceContract(Namespace:="http://tangrahopme.com/Robot")>
Public Class RobotService

    Private ReadOnly sMailFolder As String

    Public Sub New(oEnvironment As IWebHostEnvironment)
        sMailFolder = Directory.CreateDirectory(Path.Combine(oEnvironment.ContentRootPath, "mail")).FullName
    End Sub

    ''' <summary>
    ''' A bad address throws here, and SoapCore answers with the fault that the exception makes.
    ''' </summary>
    <OperationContract(Action:="http://tangrahopme.com/Robot/SendError")>
    Public Function SendError(sFromEmailAddress As String, sFromName As String, sToEmailAddress As String, sToName As String, sSubject As String, sHTMLBody As String) As Boolean
        Using oMail As New MailMessage(New MailAddress(sFromEmailAddress, sFromName), New MailAddress(sToEmailAddress, sToName))
            oMail.Subject = sSubject
            oMail.Body = sHTMLBody
            oMail.IsBodyHtml = True
            Using oClient As New SmtpClient()
                oClient.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
                oClient.PickupDirectoryLocation = sMailFolder
                oClient.Send(oMail)
            End Using
        End Using
        Return True
    End Function

End Class

Module Program

    Sub Main(args As String())
        Dim oBuilder = WebApplication.CreateBuilder(args)
        oBuilder.Services.AddSoapCore()
        oBuilder.Services.AddSingleton(Of RobotService)()
        Dim oApp = oBuilder.Build()
        CType(oApp, IApplicationBuilder).UseSoapEndpoint(Of RobotService)("/robot.asmx", New SoapEncoderOptions(), SoapSerializer.XmlSerializer)
        oApp.Run()
    End Sub

End Module
