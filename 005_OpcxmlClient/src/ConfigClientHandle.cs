namespace OpcxmlClient
{
   /// <summary>Edits the client request handle sent with every request.</summary>
   public class ConfigClientHandle : ValueDialog
   {
      public ConfigClientHandle() : base("Client Handle", "Client request handle sent with the requests:", Form1.ClientHandle)
      {
      }

      protected override bool Apply(string value)
      {
         Form1.ClientHandle = value;
         return true;
      }
   }
}
