/*
 * Subscribes to three simulated items on an XML-DA web service whose URL is typed into ServerId,
 * then polls that subscription on each request and shows values, qualities and timestamps in
 * labels. Page_Load first checks ServerId against the Servers setting, then looks for a
 * subscription handle in session state. With no handle it calls Subscribe and, on success, Poll.
 * With a handle it calls Poll, and if Poll fails it drops the handle and subscribes again. The
 * SubscrHandle field carries the handle between these methods: Subscribe fills it through an out
 * parameter and Poll sends it back.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using AutoPoll.xmldasrv;

namespace AutoPoll
{
	/// <summary>
	/// Summary description for WebForm1.
	/// </summary>
	public class WebForm1 : System.Web.UI.Page
	{
		/// <summary>
		/// This is the handle for the current request only; Page_Load copies it to and from
		/// Session["SubscrHandle"] so it survives between requests.
		/// </summary>
		private string SubscrHandle;
		protected virtual TextBox ServerId {get;set;}
		protected virtual Button btnRefresh {get;set;}
		protected virtual CheckBox chkAutoPoll {get;set;}
		protected virtual TextBox tbPollRate {get;set;}
		protected virtual Label ErrText {get;set;}
		protected virtual Label Item1Name {get;set;}
		protected virtual Label Item1Value {get;set;}
		protected virtual Label Item1Quality {get;set;}
		protected virtual Label Item1Timestamp {get;set;}
		protected virtual Label Item2Name {get;set;}
		protected virtual Label Item2Value {get;set;}
		protected virtual Label Item2Quality {get;set;}
		protected virtual Label Item2Timestamp {get;set;}
		protected virtual Label Item3Name {get;set;}
		protected virtual Label Item3Value {get;set;}
		protected virtual Label Item3Quality {get;set;}
		protected virtual Label Item3Timestamp {get;set;}

		public WebForm1()
		{
			this.Init += new System.EventHandler(Page_Init);
			this.Load += new System.EventHandler(Page_Load);
		}
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Cleared on every request, so only errors raised by this request are shown.
			ErrText.Text = "";
			// Only a server named in the Servers setting of Web.config is called.
			if (Array.IndexOf(System.Web.Configuration.WebConfigurationManager.AppSettings["Servers"].Split(' '), ServerId.Text) < 0)
			{
				// The setting is split on single spaces, and Array.IndexOf compares exactly and
				// case-sensitively, so ServerId must match one entry character for character.
				ErrText.Text = "The server is not one of the servers this page may call.";
				return;
			}

			if (Session["SubscrHandle"] == null)
			{
				if (Subscribe())
				{
					Session["SubscrHandle"] = SubscrHandle;
					Poll();
				}
			}
			else
			{
				SubscrHandle = (string)Session["SubscrHandle"];
				// Poll returns false when the server reports the handle invalid or the call
				// throws. The handle is cleared before resubscribing, so a failed Subscribe leaves
				// the session empty and the next request starts fresh. No Poll follows a
				// successful resubscribe, so values appear on the next request.
				if (!Poll())
				{
					SubscrHandle = null;
					Session["SubscrHandle"] = SubscrHandle;
					if (Subscribe())
						Session["SubscrHandle"] = SubscrHandle;
				}
			}
		}

		private bool Subscribe()
		{
			xmldasrv.Service Service = new xmldasrv.Service();
			Service.Url = ServerId.Text;

			xmldasrv.RequestOptions RO = new xmldasrv.RequestOptions();
			RO.ReturnErrorText = true;
			RO.ReturnItemName = false;

			xmldasrv.SubscribeRequestItemList RIL = new xmldasrv.SubscribeRequestItemList();
			// The Specified flags must be set, or the XML serializer leaves EnableBuffering and
			// RequestedSamplingRate out of the request.
			RIL.EnableBuffering = true;
			RIL.EnableBufferingSpecified = true;
			RIL.RequestedSamplingRateSpecified = true;
			RIL.RequestedSamplingRate = 1000;
			RIL.Items = new xmldasrv.SubscribeRequestItem[3];
			RIL.Items[0] = new xmldasrv.SubscribeRequestItem();
			RIL.Items[0].ItemName = "SimulatedData.Ramp";
			RIL.Items[1] = new xmldasrv.SubscribeRequestItem();
			RIL.Items[1].ItemName = "SimulatedData.Random";
			RIL.Items[2] = new xmldasrv.SubscribeRequestItem();
			RIL.Items[2].ItemName = "SimulatedData.Sine";

			// Poll routes returned values by comparing item names with these label texts, so the
			// labels must hold these exact names.
			Item1Name.Text = RIL.Items[0].ItemName;
			Item2Name.Text = RIL.Items[1].ItemName;
			Item3Name.Text = RIL.Items[2].ItemName;
			
			try
			{
				xmldasrv.SubscribeReplyItemList RIResult = null;
				xmldasrv.OPCError[] Errors = null;
				xmldasrv.ReplyBase Result =
					Service.Subscribe(RO,
									  RIL,
									  false,
									  60,
									  out RIResult,
									  out Errors,
									  out SubscrHandle);

				// Only the first error's text is shown. Any error counts as failure, so Page_Load
				// does not store the handle even if one was returned.
				if (Errors != null && Errors.Length > 0)
				{
					ErrText.Text = Server.HtmlEncode(Errors[0].Text);
					return false;
				}
			}
			catch (Exception ex)
			{
				ErrText.Text = Server.HtmlEncode(ex.Message);
				return false;
			}

			return true;
		}

		private bool Poll()
		{
			// Labels are cleared first, so a poll with no changes leaves them blank rather than
			// showing old values.
			Item1Value.Text = "";
			Item2Value.Text = "";
			Item3Value.Text = "";
			Item1Quality.Text = "";
			Item2Quality.Text = "";
			Item3Quality.Text = "";
			Item1Timestamp.Text = "";
			Item2Timestamp.Text = "";
			Item3Timestamp.Text = "";

			xmldasrv.Service Service = new xmldasrv.Service();
			Service.Url = ServerId.Text;

			xmldasrv.RequestOptions RO = new xmldasrv.RequestOptions();
			RO.ReturnErrorText = true;
			RO.ReturnItemName = true;
			RO.ReturnItemTime = true;

			try
			{
				// Only one handle is sent, so RIL[0] is the reply for this subscription.
				string[] SubscrHandleList = new string[] {SubscrHandle};
				string[] InvalidSubscrHandles = null;
				bool ExchangeLifetimeState = false;
				xmldasrv.SubscribePolledRefreshReplyItemList[] RIL = null;
				xmldasrv.OPCError[] Errors = null;
				xmldasrv.ReplyBase Result =
					Service.SubscriptionPolledRefresh(RO,
													  SubscrHandleList,
													  DateTime.MinValue,
													  false,
													  2000,
													  false,
													  out InvalidSubscrHandles,
													  out RIL,
													  out Errors,
													  out ExchangeLifetimeState);

				// Any invalid handle means the server no longer knows this subscription. Returning
				// false makes Page_Load subscribe again.
				if (InvalidSubscrHandles != null && InvalidSubscrHandles.Length > 0)
					return false;
				if (RIL == null || RIL.Length == 0)  // no changes since last poll
					return true;
					
				// With buffering, one item can return several values. Each is appended after a
				// "<br>", so Ramp values 5 then 6 give "5<br>6". Items with a ResultID and names
				// that match no label are skipped.
				foreach (xmldasrv.ItemValue IV in RIL[0].Items)
				{
					if (String.Compare(Item1Name.Text, IV.ItemName) == 0)
					{
						if (IV.ResultID == null)
						{
							if (String.Compare(Item1Value.Text, "") != 0)
							{
								Item1Value.Text += "<br>";
								Item1Quality.Text += "<br>";
								Item1Timestamp.Text += "<br>";
							}
							// The value is HTML-encoded, while the "<br>" separators are left as
							// raw markup on purpose.
							Item1Value.Text += Server.HtmlEncode(IV.Value.ToString());
							// A missing Quality element is shown as "good".
							if (IV.Quality == null)
								Item1Quality.Text += "good";
							else
								Item1Quality.Text += IV.Quality.QualityField.ToString();
							Item1Timestamp.Text += IV.Timestamp.ToString();
						}
					}
					else if (String.Compare(Item2Name.Text, IV.ItemName) == 0)
					{
						if (IV.ResultID == null)
						{
							if (String.Compare(Item2Value.Text, "") != 0)
							{
								Item2Value.Text += "<br>";
								Item2Quality.Text += "<br>";
								Item2Timestamp.Text += "<br>";
							}
							Item2Value.Text += Server.HtmlEncode(IV.Value.ToString());
							if (IV.Quality == null)
								Item2Quality.Text += "good";
							else
								Item2Quality.Text += IV.Quality.QualityField.ToString();
							Item2Timestamp.Text += IV.Timestamp.ToString();
						}
					}
					else if (String.Compare(Item3Name.Text, IV.ItemName) == 0)
					{
						if (IV.ResultID == null)
						{
							if (String.Compare(Item3Value.Text, "") != 0)
							{
								Item3Value.Text += "<br>";
								Item3Quality.Text += "<br>";
								Item3Timestamp.Text += "<br>";
							}
							Item3Value.Text += Server.HtmlEncode(IV.Value.ToString());
							if (IV.Quality == null)
								Item3Quality.Text += "good";
							else
								Item3Quality.Text += IV.Quality.QualityField.ToString();
							Item3Timestamp.Text += IV.Timestamp.ToString();
						}
					}
				}
			}
			catch (Exception ex)
			{
				ErrText.Text = Server.HtmlEncode(ex.Message);
				return false;
			}

			return true;
		}
		#region Web Form Designer generated code
		private void Page_Init(object sender, System.EventArgs e)
		{
			InitializeComponent();
		}
		
		/// <summary>
		///		Required method for Designer support - do not modify
		///		the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    

		}
		#endregion
	}
}
