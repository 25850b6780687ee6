<%@ Page Inherits="DotNetNuke.Framework.DefaultPage" %>
<!-- Stand-in for the DotNetNuke portal's page: its code is DotNetNuke.Framework.DefaultPage in stubs/Portal.vb. -->
<html>
<body>
<form runat="server"><asp:PlaceHolder ID="ContentPane" runat="server" /></form>
</body>
</html>
