/*
 * Serves the page as a spreadsheet download. On load it sets response headers that mark the output
 * as an Excel attachment, then fills the one label with text stored in session under Gage_Excel,
 * which the page renders as the file body.
 */
namespace APQP {
	using System;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using Microsoft.VisualBasic;

	public class GageViewExcel : System.Web.UI.Page {
		[System.Runtime.CompilerServices.AccessedThroughProperty("lblContent")]
		private System.Web.UI.WebControls.Label _lblContent;
		private object designerPlaceholderDeclaration;

		public GageViewExcel() {
			Load += new System.EventHandler(Page_Load);
			Init += new System.EventHandler(Page_Init);
		}

		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent() {
		}

		protected virtual System.Web.UI.WebControls.Label lblContent {
			get {
				return _lblContent;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set {
				_lblContent = value;
			}
		}

		private void Page_Init(object sender, System.EventArgs e) {
			//CODEGEN: This call is required by the ASP.NET Web Form Designer.
			InitializeComponent();
		}

		private void Page_Load(object sender, System.EventArgs e) {
			string Filename = null;

			// Filename starts null, so this always falls back to the default download name.
			if (string.IsNullOrEmpty(Filename)) {
				Filename = "GageR_R.xls";
			}

			Response.Buffer = true;
			Response.Expires = 0;
			Response.ContentType = "application/vnd.ms-excel";
			Response.CacheControl = "public";
			Response.AddHeader("Content-Disposition", "attachment;filename=" + Filename);
			// Flushing here sends the headers first; the label text set next is written later,
			// when the page renders.
			Response.Flush();

			// Convert.ToString turns a missing session entry into an empty string rather than
			// throwing.
			lblContent.Text = Convert.ToString(Session["Gage_Excel"]);
		}
	}
}
