/*
 * Serves chart XML held in session state as the whole response body, typed text/xml, with headers
 * that keep browsers from caching it so each request reads the current session value. The
 * constructor hooks both page events.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Text;

namespace APQP
{
    public class FMEAChartData : System.Web.UI.Page
    {
        private object designerPlaceholderDeclaration;

        public FMEAChartData()
        {
            Page.Load += new System.EventHandler(Page_Load);
            // Init fires before Load, so InitializeComponent runs before the XML is written.
            Page.Init += new System.EventHandler(Page_Init);
        }
        #region Web Form Designer generated code
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }
        private void Page_Init(object sender, System.EventArgs e)
        {
            //CODEGEN: This method call is required by the Web Form Designer
            //Do not modify it using the code editor.
            InitializeComponent();
        }
        #endregion
        //#######################################################
        // PAGE LOAD.
        //#######################################################
        void Page_Load(Object sender, EventArgs e)
        {
            // Set header information, to prevent brower caching.
            Response.AddHeader("Cache-Control", "no-cache");
            // An Expires value of -1 is not a valid date, which browsers treat as already expired.
            Response.AddHeader("Expires", "-1");
            // HTTP 1.0.
            Response.AddHeader("Pragma", "no-cache");
            Response.ContentType = "text/xml";
            // The session value under this key is written as-is with no checks, so it must already
            // be the complete XML document.
            Response.Write(Session["FMEAChartXmlData"]);
        }
        private string EncodeFilename(string filename)
        {
            // Copying the characters into a new string leaves the text unchanged, so "a.pdf"
            // returns "a.pdf".
            char[] chars = filename.ToCharArray();
            return new string(chars);
        }
        private string Ascii2Unicode(string Src)
        {
            System.Text.Encoding ASCII = System.Text.Encoding.ASCII;
            byte[] Sorce;
            System.Text.Encoding Unicode = System.Text.Encoding.Unicode;
            // ASCII encoding replaces each character above 127 with '?', so "é1" becomes "?1", and
            // the UTF-16 conversion keeps those replacements.
            Sorce = ASCII.GetBytes(Src);
            byte[] Target = System.Text.Encoding.Convert(ASCII, Unicode, Sorce);
            char[] TargetChars = Unicode.GetChars(Target);
            return new string(TargetChars);
        }
    }
}
