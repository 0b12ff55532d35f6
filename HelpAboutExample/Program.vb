''' <summary>
''' Example of the Help About dialog: logs in to SmarTeam as the user given on the command line
''' (default "pierre", whose language is fr-FR) and shows the dialog for that session.
''' </summary>
Module Program

    Sub Main(ByVal CmdArgs() As String)
        Dim oSmarTeam As SmApplic.SmEngine = CreateObject("SmApplic.SmEngine")
        oSmarTeam.Init("SmTeam32.ini")
        Dim oSmSession As SmApplic.SmSession = oSmarTeam.CreateSession("", oSmarTeam.ConfigurationName)
        oSmSession.OpenDatabaseConnection(oSmarTeam.Databases(0).Alias, oSmarTeam.Databases(0).Password, True)
        If CmdArgs.Length >= 2 Then
            oSmSession.UserLogin(CmdArgs(0), CmdArgs(1))
        Else
            oSmSession.UserLogin("pierre", "pierre")
        End If

        Application.Run(New HelpAbout.frmHelpAbout(oSmSession))
        oSmarTeam.Terminate()
    End Sub

End Module
