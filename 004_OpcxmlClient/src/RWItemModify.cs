/*
 * A dialog that edits one row of a ListView in place. The constructor copies the row's text and
 * its second column into two text boxes. OK writes them back into the same ListViewItem, and
 * Cancel closes without touching it. The row is looked up by index both when the dialog opens and
 * when OK is clicked.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace OpcxmlClient
{
	/// <summary>
	/// Edits one row of an item list: the item name and the value column, which is created when the
	/// row has none. Cancel leaves the row as it was.
	/// </summary>
	public class RWItemModify : System.Windows.Forms.Form
	{
		private System.Windows.Forms.ListView list;
		/// <summary>
		/// Index into list.Items. It must still refer to the same row when OK is clicked, because
		/// the item is fetched again at that point.
		/// </summary>
		private int row;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox tbItemName;
		private System.Windows.Forms.TextBox tbValue;
		private System.Windows.Forms.Button buttOK;
		private System.Windows.Forms.Button buttCancel;

		/// <summary>
		/// The index must be in range: list.Items[row] is read at once and throws otherwise. The
		/// dialog edits the caller's ListView through the stored reference.
		/// </summary>
		public RWItemModify( ref ListView lv, int index )
		{
			list = lv ;
			row = index ;
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.tbItemName = new System.Windows.Forms.TextBox();
			this.tbValue = new System.Windows.Forms.TextBox();
			this.buttOK = new System.Windows.Forms.Button();
			this.buttCancel = new System.Windows.Forms.Button();
			this.label1.Location = new System.Drawing.Point(8, 12);
			this.label1.Size = new System.Drawing.Size(64, 16);
			this.label1.Text = "Item";
			this.tbItemName.Location = new System.Drawing.Point(72, 8);
			this.tbItemName.Size = new System.Drawing.Size(376, 20);
			this.tbItemName.Text = list.Items[row].Text;
			this.label2.Location = new System.Drawing.Point(8, 40);
			this.label2.Size = new System.Drawing.Size(64, 16);
			this.label2.Text = "Value";
			this.tbValue.Location = new System.Drawing.Point(72, 36);
			this.tbValue.Size = new System.Drawing.Size(376, 20);
			// SubItems[0] is the row's own Text, so the value column is SubItems[1]. When there is
			// only one subitem, the value box starts empty.
			if ( list.Items[row].SubItems.Count > 1 ) this.tbValue.Text = list.Items[row].SubItems[1].Text;
			this.buttOK.Location = new System.Drawing.Point(288, 68);
			this.buttOK.Size = new System.Drawing.Size(75, 23);
			this.buttOK.Text = "OK";
			this.buttOK.Click += new EventHandler(this.buttOK_Click);
			// Cancel closes through its DialogResult and never reaches buttOK_Click, so the row
			// stays unchanged.
			this.buttCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.buttCancel.Location = new System.Drawing.Point(372, 68);
			this.buttCancel.Size = new System.Drawing.Size(75, 23);
			this.buttCancel.Text = "Cancel";
			this.AcceptButton = this.buttOK;
			this.CancelButton = this.buttCancel;
			this.ClientSize = new System.Drawing.Size(456, 100);
			this.Controls.AddRange(new System.Windows.Forms.Control[] { this.label1, this.tbItemName, this.label2, this.tbValue, this.buttOK, this.buttCancel });
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.Text = "Modify Item";
		}

		private void buttOK_Click(object sender, EventArgs e)
		{
			ListViewItem lvi = list.Items[row] ;
			// The text is not checked, so an empty name is stored as it is.
			lvi.Text = tbItemName.Text ;
			// For example, a row holding only a name has SubItems.Count 1, so the typed value is
			// appended and becomes SubItems[1]. A row with more columns keeps them, and only
			// column 1 changes.
			if ( lvi.SubItems.Count > 1 ) lvi.SubItems[1].Text = tbValue.Text ;
			else lvi.SubItems.Add( tbValue.Text ) ;
			this.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.Close();
		}
	}
}
