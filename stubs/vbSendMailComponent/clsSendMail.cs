// Stand-in for the mail component (ProgId "vbSendMail.clsSendMail") whose interop is vbSendMail:
// the component cannot be had here. Send mails the message for real over SMTP (System.Net.Mail) to
// SMTPHost:SMTPPort and raises SendSuccesful or SendFailed (with the reason) through its connection
// points, so that 004's event provider and sink helper deliver them.
using System;
using System.Net;
using System.Net.Mail;
using System.Runtime.InteropServices;
using ComEvents;
using vbSendMail;

namespace vbSendMailComponent
{
    [ProgId("vbSendMail.clsSendMail")]
    public class clsSendMail : ConnectionPointContainer, vbSendMail.clsSendMail
    {
        string smtpHost = "";

        public string Subject { get; set; }
        public string From { get; set; }
        public string FromDisplayName { get; set; }
        public string CcDisplayName { get; set; }
        public string CcRecipient { get; set; }
        public ENCODE_METHOD EncodeType { get; set; }
        public string Recipient { get; set; }
        public string RecipientDisplayName { get; set; }
        public string ReplyToAddress { get; set; }
        public string Message { get; set; }
        public int SMTPPort { get; set; } = 25;
        public VALIDATE_METHOD EmailAddressValidation { get; set; }
        public VALIDATE_HOST_METHOD SMTPHostValidation { get; set; }
        /// <summary>
        /// Send treats this as one file path, unlike the vbSendMail component, which accepts
        /// several paths separated by semicolons.
        /// </summary>
        public string Attachment { get; set; }
        public int ConnectTimeout { get; set; }
        public int MessageTimeout { get; set; }
        public int ConnectRetry { get; set; }
        public bool PersistentSettings { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public bool UseAuthentication { get; set; }
        public string ContentBase { get; set; }
        public bool AsHTML { get; set; }

        public string get_SMTPHost()
        {
            return smtpHost;
        }

        public void set_SMTPHost(ref string p0)
        {
            smtpHost = p0;
        }

        /// <summary>
        /// Send ignores ReplyToAddress, EncodeType, the timeouts, ConnectRetry, both validation
        /// settings and UseAuthentication: credentials are set whenever Username is not empty. It
        /// also raises neither Status nor Progress, unlike the vbSendMail component.
        /// </summary>
        public void Send()
        {
            try
            {
                using (var message = new MailMessage())
                using (var client = new SmtpClient(smtpHost, SMTPPort))
                {
                    message.From = new MailAddress(From, FromDisplayName);
                    // Recipient must be a single address here, unlike the vbSendMail component,
                    // which accepts several. A list fails in the MailAddress constructor and
                    // reaches SendFailed.
                    message.To.Add(new MailAddress(Recipient, RecipientDisplayName));
                    if (!string.IsNullOrEmpty(CcRecipient))
                        message.CC.Add(new MailAddress(CcRecipient, CcDisplayName));
                    message.Subject = Subject;
                    message.Body = Message;
                    message.IsBodyHtml = AsHTML;
                    if (!string.IsNullOrEmpty(Attachment))
                        message.Attachments.Add(new Attachment(Attachment));
                    if (!string.IsNullOrEmpty(Username))
                        client.Credentials = new NetworkCredential(Username, Password);
                    client.Send(message);
                }
            }
            catch (Exception e)
            {
                string explanation = e.GetBaseException().Message;
                foreach (var sink in Sinks<__clsSendMail>())
                    sink.SendFailed(ref explanation);
                return;
            }
            foreach (var sink in Sinks<__clsSendMail>())
                sink.SendSuccesful();
        }

        /// <summary>
        /// Throws in this stub, as do the five methods below, unlike the vbSendMail component,
        /// which carries them out.
        /// </summary>
        public void Shutdown()
        {
            throw new NotSupportedException();
        }

        public object IsValidEmailAddress(ref string AddressString)
        {
            throw new NotSupportedException();
        }

        public bool Ping(ref string Address, ref string RoundTripTime, ref string DataSize, ref bool DataMatch)
        {
            throw new NotSupportedException();
        }

        public string GetIPHost()
        {
            throw new NotSupportedException();
        }

        public string GetIPAddress(ref string sHostName)
        {
            throw new NotSupportedException();
        }

        public string GetContentType(string strFile, ref string strDefault)
        {
            throw new NotSupportedException();
        }

        public event __clsSendMail_SendSuccesfulEventHandler SendSuccesful
        {
            add { Provider<__clsSendMail_Event>().SendSuccesful += value; }
            remove { Remove(() => Provider<__clsSendMail_Event>().SendSuccesful -= value); }
        }

        public event __clsSendMail_SendFailedEventHandler SendFailed
        {
            add { Provider<__clsSendMail_Event>().SendFailed += value; }
            remove { Remove(() => Provider<__clsSendMail_Event>().SendFailed -= value); }
        }

        public event __clsSendMail_StatusEventHandler Status
        {
            add { Provider<__clsSendMail_Event>().Status += value; }
            remove { Remove(() => Provider<__clsSendMail_Event>().Status -= value); }
        }

        public event __clsSendMail_ProgressEventHandler Progress
        {
            add { Provider<__clsSendMail_Event>().Progress += value; }
            remove { Remove(() => Provider<__clsSendMail_Event>().Progress -= value); }
        }
    }
}
