''' <summary>
''' Sends the job's mails over SMTP to the mail server (and port) that the SmarTeam configuration names.
''' </summary>
Module modSendMail

    Public Sub sendMail(ByVal oSmSession As SmApplic.ISmSession, ByVal sFrom As String, ByVal sTo As String, ByVal sSubject As String, ByVal sBody As String)
        Using oSmtp As New System.Net.Mail.SmtpClient(SmarTeam.Std.Foundation.CommonModule2.ReadConfig(oSmSession, "MailServer"), CInt(SmarTeam.Std.Foundation.CommonModule2.ReadConfig(oSmSession, "MailServerPort")))
            oSmtp.Send(sFrom, sTo, sSubject, sBody)
        End Using
    End Sub

End Module
