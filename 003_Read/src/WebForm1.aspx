<%@ Page Language="C#" AutoEventWireup="false" Inherits="Read.WebForm1" %>
<!DOCTYPE html>
<html>
<head>
	<title>Read</title>
</head>
<body>
	<form id="Form1" method="post" runat="server">
		<p>
			Server: <asp:TextBox id="ServerId" runat="server" Width="420px" Text="http://localhost:8087/OpcDaGateway.asmx" />
			<asp:Button id="btnRefresh" runat="server" Text="Refresh" />
		</p>
		<table border="1" cellpadding="4">
			<tr><th>Item</th><th>Value</th><th>Quality</th><th>Timestamp</th></tr>
			<tr><td><asp:Label id="Item1Name" runat="server" /></td><td><asp:Label id="Item1Value" runat="server" /></td><td><asp:Label id="Item1Quality" runat="server" /></td><td><asp:Label id="Item1Timestamp" runat="server" /></td></tr>
			<tr><td><asp:Label id="Item2Name" runat="server" /></td><td><asp:Label id="Item2Value" runat="server" /></td><td><asp:Label id="Item2Quality" runat="server" /></td><td><asp:Label id="Item2Timestamp" runat="server" /></td></tr>
			<tr><td><asp:Label id="Item3Name" runat="server" /></td><td><asp:Label id="Item3Value" runat="server" /></td><td><asp:Label id="Item3Quality" runat="server" /></td><td><asp:Label id="Item3Timestamp" runat="server" /></td></tr>
		</table>
		<p><asp:Label id="ErrText" runat="server" ForeColor="Red" /></p>
	</form>
</body>
</html>
