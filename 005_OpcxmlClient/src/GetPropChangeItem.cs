namespace OpcxmlClient
{
   using System;
   using System.Drawing;
   using System.Windows.Forms;

   /// <summary>Edits the item name of one row of the property list; Cancel leaves it as it was.</summary>
   public class GetPropChangeItem : System.Windows.Forms.Form
   {
      private System.Windows.Forms.ListView list;
      private int row;
      private System.Windows.Forms.Label label1;
      private System.Windows.Forms.TextBox tbItemName;
      private System.Windows.Forms.Button buttOK;
      private System.Windows.Forms.Button buttCancel;

      public GetPropChangeItem(ref ListView lv, int index)
      {
         list = lv;
         row = index;
         this.label1 = new System.Windows.Forms.Label();
         this.tbItemName = new System.Windows.Forms.TextBox();
         this.buttOK = new System.Windows.Forms.Button();
         this.buttCancel = new System.Windows.Forms.Button();
         this.label1.Location = new System.Drawing.Point(8, 12);
         this.label1.Size = new System.Drawing.Size(64, 16);
         this.label1.Text = "Item";
         this.tbItemName.Location = new System.Drawing.Point(72, 8);
         this.tbItemName.Size = new System.Drawing.Size(376, 20);
         this.tbItemName.Text = list.Items[row].Text;
         this.buttOK.Location = new System.Drawing.Point(288, 40);
         this.buttOK.Size = new System.Drawing.Size(75, 23);
         this.buttOK.Text = "OK";
         this.buttOK.Click += new System.EventHandler(this.buttOK_Click);
         this.buttCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
         this.buttCancel.Location = new System.Drawing.Point(372, 40);
         this.buttCancel.Size = new System.Drawing.Size(75, 23);
         this.buttCancel.Text = "Cancel";
         this.AcceptButton = this.buttOK;
         this.CancelButton = this.buttCancel;
         this.ClientSize = new System.Drawing.Size(456, 72);
         this.Controls.AddRange(new System.Windows.Forms.Control[] { this.label1, this.tbItemName, this.buttOK, this.buttCancel });
         this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
         this.MaximizeBox = false;
         this.MinimizeBox = false;
         this.ShowInTaskbar = false;
         this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
         this.Text = "Change Item";
      }

      private void buttOK_Click(object sender, System.EventArgs e)
      {
         list.Items[row].Text = tbItemName.Text;
         this.DialogResult = System.Windows.Forms.DialogResult.OK;
         this.Close();
      }
   }
}
