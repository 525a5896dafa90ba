/*
 * A base dialog with one caption and one text box, and the locale-id dialog built on it.
 * Subclasses pass the title, caption and starting text to the constructor and store the result in
 * Apply, which the OK handler calls before closing. Cancel, Esc and the close box never call
 * Apply.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace OpcxmlClient
{
	/// <summary>
	/// A small dialog that edits one value, such as a setting of Form1: OK hands the text to Apply
	/// and closes when Apply takes it; Cancel keeps the old value.
	/// </summary>
	public abstract class ValueDialog : System.Windows.Forms.Form
	{
		/// <summary>
		/// The controls are protected so subclasses can reach them; EditValueVO rewrites
		/// label1.Text to report a value that does not convert.
		/// </summary>
		protected System.Windows.Forms.Label label1;
		protected System.Windows.Forms.TextBox tbValue;
		protected System.Windows.Forms.Button buttOK;
		protected System.Windows.Forms.Button buttCancel;

		protected ValueDialog( string title, string caption, string value )
		{
			this.label1 = new System.Windows.Forms.Label();
			this.tbValue = new System.Windows.Forms.TextBox();
			this.buttOK = new System.Windows.Forms.Button();
			this.buttCancel = new System.Windows.Forms.Button();
			this.label1.Location = new System.Drawing.Point(8, 12);
			this.label1.Size = new System.Drawing.Size(440, 16);
			this.label1.Text = caption;
			this.tbValue.Location = new System.Drawing.Point(8, 32);
			this.tbValue.Size = new System.Drawing.Size(440, 20);
			this.tbValue.Text = value;
			this.buttOK.Location = new System.Drawing.Point(288, 64);
			this.buttOK.Size = new System.Drawing.Size(75, 23);
			this.buttOK.Text = "OK";
			this.buttOK.Click += new EventHandler(this.buttOK_Click);
			// Cancel closes a modal dialog through its DialogResult alone. OK has none, so it
			// closes only through buttOK_Click.
			this.buttCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.buttCancel.Location = new System.Drawing.Point(372, 64);
			this.buttCancel.Size = new System.Drawing.Size(75, 23);
			this.buttCancel.Text = "Cancel";
			this.AcceptButton = this.buttOK;
			this.CancelButton = this.buttCancel;
			this.ClientSize = new System.Drawing.Size(456, 96);
			this.Controls.AddRange(new System.Windows.Forms.Control[] { this.label1, this.tbValue, this.buttOK, this.buttCancel });
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowInTaskbar = false;
			// With a manual start position and no Location set here, the caller places the form;
			// EditValueVO switches to CenterParent.
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.Text = title;
		}

		/// <summary>Stores the edited text; false keeps the dialog open.</summary>
		protected abstract bool Apply( string value );

		private void buttOK_Click(object sender, EventArgs e)
		{
			if ( !Apply( tbValue.Text ) ) return ;
			this.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.Close();
		}
	}

	/// <summary>Edits the locale id sent with every request.</summary>
	public class ConfigLocaleId : ValueDialog
	{
		/// <summary>
		/// Form1.LocaleId is read when the dialog is constructed, so the text box starts from the
		/// value current at that moment.
		/// </summary>
		public ConfigLocaleId() : base( "Locale Id", "Locale id sent with the requests (e.g. en-US):", Form1.LocaleId )
		{
		}

		protected override bool Apply( string value )
		{
			// Any text is accepted, including empty text, and Form1.LocaleIduserchanged is set
			// next to the value.
			Form1.LocaleId = value ;
			Form1.LocaleIduserchanged = true ;
			return true ;
		}
	}
}
