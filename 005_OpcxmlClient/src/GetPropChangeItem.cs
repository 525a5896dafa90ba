namespace OpcxmlClient
{
   using System.Windows.Forms;

   /// <summary>Edits the item name of one row of the property list; Cancel leaves it as it was.</summary>
   public class GetPropChangeItem : ValueDialog
   {
      private ListViewItem row;

      public GetPropChangeItem(ref ListView lv, int index) : base("Change Item", "Item name:", lv.Items[index].Text)
      {
         row = lv.Items[index];
      }

      protected override bool Apply(string value)
      {
         row.Text = value;
         return true;
      }
   }
}
