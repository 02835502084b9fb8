<%@ Page AutoEventWireup="false" Inherits="upgrades_auth_forms" %>
<%@ Register TagPrefix="telerik" Namespace="Telerik.Web.UI" Assembly="App" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
<title>Upgrade Logon</title>
<telerik:RadCodeBlock ID="RadCodeBlock1" runat="server"><asp:Literal ID="litHead" runat="server" /></telerik:RadCodeBlock>
</head>
<body>
<form id="form1" runat="server">
<telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
<telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<h1><asp:Label ID="DialogTitleLabel" runat="server" Text="Upgrade Wizard: Logon" /></h1>
<img id="Logo" runat="server" src="logo.png" alt="Logo" />
<p>UserName <asp:TextBox ID="UserID" runat="server" /></p>
<p>Password <asp:TextBox ID="Password" runat="server" TextMode="Password" /></p>
<asp:LinkButton ID="LogonButton" runat="server" Text="Logon" />
<p><asp:Label ID="StatusLabel" runat="server" /></p>
</form>
</body>
</html>
