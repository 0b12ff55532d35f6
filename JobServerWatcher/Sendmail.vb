''' <summary>
''' Wraps a mail component created by its ProgID. Callers set the public fields and then call Send,
''' which copies them onto the component. The component reports the result through events that set
''' SendError.
''' </summary>
Public Class Sendmail

    Public Subject As String
    Public Body As String
    Public Attachment As String
    Public FromAddress As String
    Public FromName As String
    Public ToAddress As String
    Public ToName As String
    Public SMTPServer As String
    Public UserName As String
    Public Password As String

    ''' <summary>
    ''' True after SendFailed and False after SendSuccesful, for the latest send.
    ''' </summary>
    Private SendError As Boolean
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses attach to whichever component Send assigns.
    ''' </summary>
    Private WithEvents Mail As vbSendMail.clsSendMail

    Public Sub Mail_SendFailed(ByRef Explanation As String) Handles Mail.SendFailed
        MsgBox("Mail send failed:" & Explanation)
        SendError = True
    End Sub

    Private Sub Mail_SendSuccesful() Handles Mail.SendSuccesful
        SendError = False
    End Sub

    ''' <summary>
    ''' Creates the mail component, sets it from the fields and sends; the component reports the
    ''' outcome through SendSuccesful or SendFailed.
    ''' </summary>
    Public Sub Send()
        Mail = CreateObject("vbSendMail.clsSendMail")

        Mail.set_SMTPHost(SMTPServer)
        Mail.From = FromAddress
        Mail.FromDisplayName = FromName
        Mail.Recipient = ToAddress
        Mail.RecipientDisplayName = ToName
        Mail.Subject = Subject
        Mail.Message = Body
        Mail.Attachment = Attachment
        Mail.Username = UserName
        Mail.Password = Password
        Mail.Send()
    End Sub

End Class
