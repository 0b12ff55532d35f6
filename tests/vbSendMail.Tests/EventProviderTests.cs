/*
 * Checks that SendFailed subscriptions made through the component's COM event interface behave
 * like ordinary event subscriptions. Each Send targets a loopback port with no listener, so it
 * fails. The test records which handlers fire, and in what order, as handlers are added and
 * removed.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using vbSendMail;
using Xunit;

namespace vbSendMail.Tests
{
    public class EventProviderTests
    {
        // A port on this machine where nothing listens: sending there fails, and the component
        // raises SendFailed.
        static int ClosedPort()
        {
            // Port 0 asks the system for any free port. Reading the port and then stopping the
            // listener leaves a port that refuses connections.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        [Fact]
        public void SendFailedReachesEachAddedHandlerAndNoRemovedOne()
        {
            clsSendMail mail = new vbSendMailComponent.clsSendMail();
            string host = "127.0.0.1";
            mail.set_SMTPHost(ref host);
            mail.SMTPPort = ClosedPort();
            mail.From = "watcher@localhost";
            mail.Recipient = "admin@localhost";
            var calls = new List<string>();
            __clsSendMail_SendFailedEventHandler first = (ref string why) => calls.Add("first:" + why);
            __clsSendMail_SendFailedEventHandler second = (ref string why) => calls.Add("second:" + why);

            mail.SendFailed += first;
            mail.SendFailed += second;
            mail.Send();
            Assert.Equal(new[] { "first:Connection refused", "second:Connection refused" }, calls);

            calls.Clear();
            // Removing first unadvises only its own sink, so second's sink stays advised and only
            // second fires on the next send.
            mail.SendFailed -= first;
            mail.Send();
            Assert.Equal(new[] { "second:Connection refused" }, calls);

            // After the last handler goes, none is called; a new one is again.
            calls.Clear();
            // This removes the last sink, which releases the connection point and nulls the sink
            // list. The next add must then rebuild both through Init before first can fire again.
            mail.SendFailed -= second;
            mail.Send();
            Assert.Empty(calls);
            mail.SendFailed += first;
            mail.Send();
            Assert.Equal(new[] { "first:Connection refused" }, calls);
        }
    }
}
