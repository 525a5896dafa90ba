namespace OpcxmlClient
{
   /// <summary>Edits the client request handle sent with every request.</summary>
   public class ConfigClientHandle : ConfigValueDialog
   {
      public ConfigClientHandle() : base("Client Handle", "Client request handle sent with the requests:", Form1.ClientHandle)
      {
      }

      protected override void Apply(string value)
      {
         Form1.ClientHandle = value;
      }
   }
}
