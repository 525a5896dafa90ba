/*
 * A lookup window over a fixed table of result codes and their meanings. The combo box lists the
 * codes, and whenever its text changes, by picking or by typing, one handler normalizes the text
 * and scans the table for an exact match. It then shows the matching meaning or a fallback line.
 */
namespace OpcxmlClient
{
   using System;
   using System.Drawing;
   using System.Windows.Forms;

   /// <summary>Shows the XML-DA result codes and the meaning of the one picked or typed.</summary>
   public class ErrorLookup : System.Windows.Forms.Form
   {
      /// <summary>
      /// Each row is {code, meaning}, shared by all instances. Codes must be upper case with no
      /// surrounding spaces, because the lookup compares them with == to the trimmed, upper-cased
      /// input. A new row also appears in the drop-down.
      /// </summary>
      private static readonly string[,] Codes =
      {
         { "S_CLAMP", "The value written was accepted but clamped." },
         { "S_DATAQUEUEOVERFLOW", "Not every change could be buffered; some values were lost." },
         { "S_UNSUPPORTEDRATE", "The server does not support the requested rate and uses the closest one." },
         { "E_ACCESS_DENIED", "The server denies access to the item." },
         { "E_BADTYPE", "The value cannot be converted to or from the requested type." },
         { "E_BUSY", "The server is busy; try again later." },
         { "E_FAIL", "The operation failed." },
         { "E_INVALIDCONTINUATIONPOINT", "The continuation point is not valid." },
         { "E_INVALIDFILTER", "The browse filter is not valid." },
         { "E_INVALIDHOLDTIME", "The hold time is not valid." },
         { "E_INVALIDITEMNAME", "The item name does not conform to the server's syntax." },
         { "E_INVALIDITEMPATH", "The item path does not conform to the server's syntax." },
         { "E_INVALIDPID", "The property is not valid for the item." },
         { "E_NOSUBSCRIPTION", "The subscription handle is not known to the server." },
         { "E_NOTSUPPORTED", "The server does not support writing the quality or timestamp." },
         { "E_OUTOFMEMORY", "The server ran out of memory." },
         { "E_RANGE", "The value is out of range." },
         { "E_READONLY", "The item is read-only and cannot be written." },
         { "E_SERVERSTATE", "The server is not in a state to carry out the operation." },
         { "E_TIMEDOUT", "The operation timed out." },
         { "E_UNKNOWNITEMNAME", "The item name is not known in the server's address space." },
         { "E_UNKNOWNITEMPATH", "The item path is not known to the server." },
         { "E_WRITEONLY", "The item is write-only and cannot be read." },
      };

      private System.Windows.Forms.ComboBox cbCode;
      private System.Windows.Forms.TextBox tbMeaning;
      private System.Windows.Forms.Button buttOK;

      public ErrorLookup()
      {
         this.cbCode = new System.Windows.Forms.ComboBox();
         this.tbMeaning = new System.Windows.Forms.TextBox();
         this.buttOK = new System.Windows.Forms.Button();
         this.cbCode.Location = new System.Drawing.Point(8, 8);
         this.cbCode.Size = new System.Drawing.Size(440, 21);
         // The drop-down is filled from column 0 in table order.
         for (int i = 0; i < Codes.GetLength(0); i++)
            this.cbCode.Items.Add(Codes[i, 0]);
         // Both events are handled: SelectedIndexChanged covers picking from the list and
         // TextChanged covers typing, so the meaning updates on every keystroke.
         this.cbCode.SelectedIndexChanged += new System.EventHandler(this.cbCode_Changed);
         this.cbCode.TextChanged += new System.EventHandler(this.cbCode_Changed);
         this.tbMeaning.Location = new System.Drawing.Point(8, 40);
         this.tbMeaning.Multiline = true;
         this.tbMeaning.ReadOnly = true;
         this.tbMeaning.Size = new System.Drawing.Size(440, 48);
         this.buttOK.DialogResult = System.Windows.Forms.DialogResult.OK;
         this.buttOK.Location = new System.Drawing.Point(372, 96);
         this.buttOK.Size = new System.Drawing.Size(75, 23);
         this.buttOK.Text = "OK";
         this.AcceptButton = this.buttOK;
         // OK is both the accept and the cancel button, so Enter and Esc both close the window.
         this.CancelButton = this.buttOK;
         this.ClientSize = new System.Drawing.Size(456, 128);
         this.Controls.AddRange(new System.Windows.Forms.Control[] { this.cbCode, this.tbMeaning, this.buttOK });
         this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
         this.MaximizeBox = false;
         this.MinimizeBox = false;
         this.ShowInTaskbar = false;
         this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
         this.Text = "Error Lookup";
      }

      private void cbCode_Changed(object sender, System.EventArgs e)
      {
         // For example, typing " e_readonly " becomes "E_READONLY", which matches the E_READONLY
         // row.
         string code = cbCode.Text.Trim().ToUpperInvariant();
         // The fallback is set first and overwritten only by a match; a partial entry such as
         // "E_READ" finds none and keeps this text.
         tbMeaning.Text = "Unknown result code.";
         // The loop does not stop at a match, so if a code appeared twice, the meaning from the
         // later row would be shown.
         for (int i = 0; i < Codes.GetLength(0); i++)
            if (Codes[i, 0] == code)
               tbMeaning.Text = Codes[i, 1];
      }
   }
}
