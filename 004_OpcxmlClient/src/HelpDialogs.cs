/*
 * Read-only help windows. HelpDialog lays out a scrolling text box and an OK button, and each
 * subclass only passes a fixed title and text to its constructor. The texts are plain strings, so
 * a change to a feature elsewhere in the program does not update them.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace OpcxmlClient
{
	/// <summary>A help window: a short text on one subject and an OK button.</summary>
	public class HelpDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.TextBox tbHelp;
		private System.Windows.Forms.Button buttOK;

		/// <summary>
		/// text must not be null, because Replace is called on it.
		/// </summary>
		public HelpDialog( string title, string text )
		{
			this.tbHelp = new System.Windows.Forms.TextBox();
			this.buttOK = new System.Windows.Forms.Button();
			this.tbHelp.Location = new System.Drawing.Point(8, 8);
			// Read-only keeps the text selectable and copyable but not editable; the vertical
			// scroll bar reveals text taller than the 200-pixel box.
			this.tbHelp.Multiline = true;
			this.tbHelp.ReadOnly = true;
			this.tbHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.tbHelp.Size = new System.Drawing.Size(440, 200);
			// A multiline TextBox breaks lines only at \r\n, so each \n is widened; for example,
			// "a\nb" becomes "a\r\nb" and shows on two lines.
			this.tbHelp.Text = text.Replace("\n", "\r\n");
			this.buttOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.buttOK.Location = new System.Drawing.Point(372, 216);
			this.buttOK.Size = new System.Drawing.Size(75, 23);
			this.buttOK.Text = "OK";
			// OK is both the accept and the cancel button, so Enter and Esc both close the window
			// with DialogResult.OK.
			this.AcceptButton = this.buttOK;
			this.CancelButton = this.buttOK;
			this.ClientSize = new System.Drawing.Size(456, 248);
			this.Controls.AddRange(new System.Windows.Forms.Control[] { this.tbHelp, this.buttOK });
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowInTaskbar = false;
			// No Location is set here, so the caller decides where the window appears.
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.Text = title;
		}
	}

	/// <summary>
	/// Each subclass is a parameterless form for one topic, so it can be created and shown with no
	/// arguments.
	/// </summary>
	public class HelpOverview : HelpDialog
	{
		/// <summary>
		/// The adjacent literals are joined with + into one string, and each \n marks a line break
		/// in the text box.
		/// </summary>
		public HelpOverview() : base( "Help - Overview",
			"This client calls the services of an OPC XML-DA server: GetStatus, Browse, Read and Write " +
			"(and, where the window offers them, Subscribe, SubscriptionPolledRefresh, SubscriptionCancel and GetProperties).\n" +
			"Each reply shows the server state and the times of the request and the reply." ) {}
	}

	public class HelpUsage : HelpDialog
	{
		public HelpUsage() : base( "Help - Usage",
			"1. Set the service URL (Configuration menu or URL box).\n" +
			"2. Get Status to check that the server answers.\n" +
			"3. Browse the address space and copy the items into the item list (click a column header for its menu).\n" +
			"4. Read the items, or enter values and write them." ) {}
	}

	public class HelpConfig : HelpDialog
	{
		public HelpConfig() : base( "Help - Configuration",
			"The service URL and the locale id are read at start from the ServiceURL and LocaleId settings of the " +
			"program's config file; WritePassword, when set there, must be typed before a write is sent.\n" +
			"The Configuration menu changes the URL, the locale id and the client handle for the running program." ) {}
	}

	public class HelpTrouble : HelpDialog
	{
		public HelpTrouble() : base( "Help - Troubleshooting",
			"No reply: check the service URL and that the server runs.\n" +
			"E_UNKNOWNITEMNAME: the item name is not in the server's address space; browse for the right name.\n" +
			"E_READONLY: the item cannot be written. E_BADTYPE: the value does not convert to the item's type.\n" +
			"Wrong Password: the password box does not match the WritePassword setting." ) {}
	}

	public class HelpGetStatus : HelpDialog
	{
		public HelpGetStatus() : base( "Help - Get Status",
			"Get Status asks the server for its vendor, product version, status text, supported interface versions " +
			"and locale ids, its start time and state, and shows the revised locale id of the reply." ) {}
	}

	public class HelpBrowse : HelpDialog
	{
		public HelpBrowse() : base( "Help - Browse",
			"Browse lists the elements below the item path (empty: the root). Branches start with '+ '; click one, " +
			"or type a path and press Enter, to make it the item path for the next browse.\n" +
			"Filter by branches, items or all, and by name with * and ?. Full names show the whole item id." ) {}
	}

	public class HelpRead : HelpDialog
	{
		public HelpRead() : base( "Help - Read",
			"Read asks for the current value of every item in the item list. The value, or the error of an item " +
			"that could not be read, is shown in its row." ) {}
	}

	public class HelpWrite : HelpDialog
	{
		public HelpWrite() : base( "Help - Write",
			"Write sends the value column of every row that has one, as text; the server converts it to the " +
			"item's type. A row's error column shows why its write failed. Click a row to edit its name and value." ) {}
	}

	public class HelpAbout : HelpDialog
	{
		/// <summary>
		/// The same layout serves as the About box, with the same single OK button.
		/// </summary>
		public HelpAbout() : base( "About",
			"OPCXML-DA Sample Client\nA test client for OPC XML-DA servers." ) {}
	}
}
