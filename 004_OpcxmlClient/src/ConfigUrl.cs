namespace OpcxmlClient
{
	/// <summary>Edits the URL of the OPC XML-DA service that every request goes to.</summary>
	public class ConfigUrl : ValueDialog
	{
		public ConfigUrl() : base( "Service URL", "URL of the OPC XML-DA service:", Form1.ServiceURL )
		{
		}

		protected override bool Apply( string value )
		{
			Form1.ServiceURL = value ;
			Form1.ServiceURLuserchanged = true ;
			return true ;
		}
	}
}
