namespace OpcxmlClient.localhost
{
	/// <summary>
	/// The OPC XML-DA service proxy (002's AutoPoll.xmldasrv.Service), pointed at the URL that
	/// Form1.ServiceURL holds when it is created.
	/// </summary>
	public class OpcXmlDaSrv : AutoPoll.xmldasrv.Service
	{
		public OpcXmlDaSrv()
		{
			this.Url = Form1.ServiceURL ;
		}
	}
}
