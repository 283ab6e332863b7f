' Gives a single shared call that sends an error message through a new Robot proxy and returns its
' reply.
Imports GalteNex.SQLStudio.WS.BraladorRobot

Public Class Web

    Public Shared Function SendError(ByVal sFromEmail As String, ByVal sFromName As String, ByVal sToEmail As String, ByVal sToName As String, ByVal sSubject As String, ByVal sBody As String) As Boolean
        Dim oRobot As Robot = New Robot()
        Return oRobot.SendError(sFromEmail, sFromName, sToEmail, sToName, sSubject, sBody)
    End Function

End Class
