/*
 * Shows the server's current time in a label and refreshes it on every request, with some button
 * handlers blocking the request thread for three or four seconds first. OnInit attaches the click
 * handlers and Load before the base class raises Init, so both the first load and each post back
 * reach RefreshServerTime.
 */
namespace WebApplicationA
{
	using System; 
	using System.Web;	
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Threading;

	public class WebForm1 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Button btnPostBack;
		protected System.Web.UI.WebControls.Button btnLongRequest;
		protected System.Web.UI.WebControls.Button btnDivideByZero;
		protected System.Web.UI.WebControls.Button btnFormat;
		protected System.Web.UI.WebControls.Label lblServerTime;
		protected System.Web.UI.WebControls.Button btnEvenLongerRequest;

		/// <summary>
		/// Runs on every request, post backs included, so the label is set even when a click
		/// handler later writes it again in the same request.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e) => RefreshServerTime();
        protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Windows Form Designer.
			//
			InitializeComponent();
			// InitializeComponent comes first so the handlers are attached before the events they
			// listen to are raised.
			base.OnInit(e);
		}
		


		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{   
			this.btnPostBack.Click += new System.EventHandler(this.btnPostBack_Click);
			this.btnLongRequest.Click += new System.EventHandler(this.btnLongRequest_Click);
			this.btnEvenLongerRequest.Click += new System.EventHandler(this.btnEvenLongerRequest_Click);
			this.btnDivideByZero.Click += new System.EventHandler(this.btnDivideByZero_Click);
			this.btnFormat.Click += new System.EventHandler(this.btnFormat_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}

		private void btnPostBack_Click(object sender, System.EventArgs e) => RefreshServerTime();

		private void btnLongRequest_Click(object sender, System.EventArgs e)
		{
			// Sleeping here holds the request itself, so the browser waits about three seconds for
			// the response and the later time.
			Thread.Sleep(3000); // Simulate a delay
			RefreshServerTime();
		}
		private void btnEvenLongerRequest_Click(object sender, System.EventArgs e)
		{
			Thread.Sleep(4000); // Simulate a delay
			RefreshServerTime();

		}

		private void btnDivideByZero_Click(object sender, System.EventArgs e)
		{
			int i=0;
			i = 5/i;
		}

		private void btnFormat_Click(object sender, System.EventArgs e)
		{
			int i=int.Parse("xxx");

		}
		/******************************************************
			Helper Method - to record current server time.
		*******************************************************/

		private void RefreshServerTime() => lblServerTime.Text = "Server time: " + System.DateTime.Now.ToLongTimeString();

	}
}
