/*
 * Runs the APQP web pages in a separate ASP.NET host process and checks two of them over HTTP.
 * WebSite is an xUnit class fixture, shared by the tests of PagesTests. It copies the pages,
 * Web.config, the test's SetSession.aspx and APQP.dll into a fresh temporary folder, starts
 * AspNetHost.exe under mono on a free loopback port, and waits for the host's first output line.
 * Each test uses its own cookie-keeping client, so it gets its own session: it reads a page,
 * stores a value through SetSession.aspx, then reads the page again. Dispose kills the host and
 * deletes the folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Threading;
using Xunit;

namespace APQP.Tests
{
    /// <summary>Serves a copy of the web folder, with the test's session page, through the ASP.NET host.</summary>
    public sealed class WebSite : IDisposable
    {
        static readonly string Here = Path.GetDirectoryName(typeof(WebSite).Assembly.Location);
        readonly Process host;
        readonly string root = Path.Combine(Path.GetTempPath(), "apqp-" + Guid.NewGuid().ToString("N"));
        public readonly string Url;

        public WebSite()
        {
            // Five levels up from the test assembly's folder, then APQP: the web project, whose
            // built bin/APQP.dll must already exist.
            string web = Path.GetFullPath(Path.Combine(Here, "..", "..", "..", "..", "..", "APQP"));
            Directory.CreateDirectory(Path.Combine(root, "bin"));
            // File.Copy does not overwrite, so a page among the web files also named
            // SetSession.aspx would make this throw.
            foreach (var file in Directory.GetFiles(web, "*.aspx").Append(Path.Combine(web, "Web.config")).Append(Path.Combine(Here, "SetSession.aspx")))
                File.Copy(file, Path.Combine(root, Path.GetFileName(file)));
            File.Copy(Path.Combine(web, "bin", "APQP.dll"), Path.Combine(root, "bin", "APQP.dll"));
            // Port 0 lets the system choose a free port; the listener is stopped at once so that
            // the host can bind that port.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            Url = "http://127.0.0.1:" + port + "/";
            host = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(Here, "AspNetHost.exe") + "\" \"" + root + "\" " + port) { UseShellExecute = false, RedirectStandardOutput = true });
            // Blocks until the host writes its first line, whatever it says; without this wait the
            // first request could arrive before the host listens.
            host.StandardOutput.ReadLine();
        }

        public HttpClient Browser()
        {
            // The cookie container keeps the session cookie, so SetSession.aspx and the page read
            // afterwards share one session.
            return new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer() }) { BaseAddress = new Uri(Url), Timeout = TimeSpan.FromMinutes(2) };
        }

        public void Dispose()
        {
            host.Kill();
            host.WaitForExit();
            Directory.Delete(root, true);
        }
    }

    public class PagesTests : IClassFixture<WebSite>
    {
        readonly WebSite site;

        public PagesTests(WebSite site)
        {
            this.site = site;
        }

        static HttpResponseMessage Get(HttpClient browser, string page)
        {
            // Blocks on the asynchronous call and does not check the status code.
            return browser.GetAsync(page).Result;
        }

        [Fact]
        public void FmeaChartDataAnswersTheSessionsXmlUncached()
        {
            using (var browser = site.Browser())
            {
                var empty = Get(browser, "FMEAChartData.aspx");
                // With nothing in the session, the page answers an empty body.
                Assert.Equal("", empty.Content.ReadAsStringAsync().Result);
                // Escaped twice: '<' becomes %3C, then %253C.
                Get(browser, "SetSession.aspx?FMEAChartXmlData=" + Uri.EscapeDataString(Uri.EscapeDataString("<chart><set value='3'/></chart>")));
                var chart = Get(browser, "FMEAChartData.aspx");
                Assert.Equal("<chart><set value='3'/></chart>", chart.Content.ReadAsStringAsync().Result);
                Assert.Equal("text/xml", chart.Content.Headers.ContentType.MediaType);
                // These three headers (no-cache, no-cache, Expires -1) are what keep the chart
                // data uncached.
                Assert.Equal("no-cache", chart.Headers.CacheControl.ToString());
                Assert.Equal("no-cache", chart.Headers.Pragma.ToString());
                Assert.Equal("-1", chart.Content.Headers.GetValues("Expires").Single());
            }
        }

        [Fact]
        public void GageViewExcelSendsTheSessionsReportAsAnAttachment()
        {
            using (var browser = site.Browser())
            {
                var empty = Get(browser, "GageViewExcel.aspx");
                // With nothing in the session, only the empty label is rendered.
                Assert.Equal("<span id=\"lblContent\"></span>", empty.Content.ReadAsStringAsync().Result);
                Get(browser, "SetSession.aspx?Gage_Excel=" + Uri.EscapeDataString(Uri.EscapeDataString("<table><tr><td>0.42</td></tr></table>")));
                var report = Get(browser, "GageViewExcel.aspx");
                Assert.Contains("<table><tr><td>0.42</td></tr></table>", report.Content.ReadAsStringAsync().Result);
                Assert.Equal("application/vnd.ms-excel", report.Content.Headers.ContentType.MediaType);
                Assert.Equal("attachment", report.Content.Headers.ContentDisposition.DispositionType);
                // The download name the browser is offered.
                Assert.Equal("GageR_R.xls", report.Content.Headers.ContentDisposition.FileName);
            }
        }
    }
}
