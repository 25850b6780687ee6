<%@ Control AutoEventWireup="false" Inherits="Fenlatec.Modules.Light.marquee.marquee" %>
<asp:Label ID="lblMarquee" runat="server" />
