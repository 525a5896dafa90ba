namespace OpcxmlClient
{
   using System.Windows.Forms;

   /// <summary>
   /// Edits one value; OK gives it back in NewVal converted to the type of the value given, and
   /// stays open while the text does not convert.
   /// </summary>
   public class EditValueVO : ValueDialog
   {
      public object NewVal;

      public EditValueVO(object value) : base("Edit Value", "Value (" + OPCDX.Type.GetName(value) + "):", value == null ? "" : value.ToString())
      {
         NewVal = value;
         this.StartPosition = FormStartPosition.CenterParent;
      }

      protected override bool Apply(string value)
      {
         object val = OPCDX.Convert.ChangeType(value, OPCDX.Type.GetQName(NewVal));
         if (val == null)
         {
            label1.Text = "Not a value of type " + OPCDX.Type.GetName(NewVal);
            return false;
         }
         NewVal = val;
         return true;
      }
   }
}
