namespace OpcxmlClient
{
   using System;
   using System.Drawing;
   using System.Windows.Forms;

   /// <summary>
   /// Edits one value; OK gives it back in NewVal converted to the type of the value given, and
   /// stays open while the text does not convert.
   /// </summary>
   public class EditValueVO : System.Windows.Forms.Form
   {
      public object NewVal;
      private object oldVal;
      private System.Windows.Forms.Label label1;
      private System.Windows.Forms.TextBox tbValue;
      private System.Windows.Forms.Button buttOK;
      private System.Windows.Forms.Button buttCancel;

      public EditValueVO(object value)
      {
         oldVal = value;
         NewVal = value;
         this.label1 = new System.Windows.Forms.Label();
         this.tbValue = new System.Windows.Forms.TextBox();
         this.buttOK = new System.Windows.Forms.Button();
         this.buttCancel = new System.Windows.Forms.Button();
         this.label1.Location = new System.Drawing.Point(8, 12);
         this.label1.Size = new System.Drawing.Size(440, 16);
         this.label1.Text = "Value (" + OPCDX.Type.GetName(value) + ")";
         this.tbValue.Location = new System.Drawing.Point(8, 32);
         this.tbValue.Size = new System.Drawing.Size(440, 20);
         this.tbValue.Text = value == null ? "" : value.ToString();
         this.buttOK.Location = new System.Drawing.Point(288, 64);
         this.buttOK.Size = new System.Drawing.Size(75, 23);
         this.buttOK.Text = "OK";
         this.buttOK.Click += new System.EventHandler(this.buttOK_Click);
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
         this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
         this.Text = "Edit Value";
      }

      private void buttOK_Click(object sender, System.EventArgs e)
      {
         object val = OPCDX.Convert.ChangeType(tbValue.Text, OPCDX.Type.GetQName(oldVal));
         if (val == null)
         {
            label1.Text = "Not a value of type " + OPCDX.Type.GetName(oldVal);
            return;
         }
         NewVal = val;
         this.DialogResult = System.Windows.Forms.DialogResult.OK;
         this.Close();
      }
   }
}
