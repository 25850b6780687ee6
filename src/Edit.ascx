<%@ Control AutoEventWireup="false" Inherits="Fenlatec.Modules.Light.marquee.Editmarquee" %>
<table>
  <tr><td>Title</td><td><asp:TextBox ID="txtTitle" runat="server" /></td></tr>
  <tr><td>Direction</td><td><asp:DropDownList ID="cboDirect" runat="server">
    <asp:ListItem>left</asp:ListItem><asp:ListItem>right</asp:ListItem><asp:ListItem>up</asp:ListItem><asp:ListItem>down</asp:ListItem>
  </asp:DropDownList></td></tr>
  <tr><td>Behavior</td><td><asp:DropDownList ID="cboBehavior" runat="server">
    <asp:ListItem>scroll</asp:ListItem><asp:ListItem>slide</asp:ListItem><asp:ListItem>alternate</asp:ListItem>
  </asp:DropDownList></td></tr>
  <tr><td>Speed</td><td><asp:TextBox ID="txtSpeed" runat="server" /></td></tr>
  <tr><td>Height</td><td><asp:TextBox ID="txtHeight" runat="server" />
    <asp:CompareValidator ID="valHeight1" runat="server" ControlToValidate="txtHeight" Operator="DataTypeCheck" Type="Integer" ErrorMessage="Height must be a whole number." />
    <asp:CompareValidator ID="valHeight2" runat="server" ControlToValidate="txtHeight" Operator="GreaterThan" ValueToCompare="0" Type="Integer" ErrorMessage="Height must be greater than 0." /></td></tr>
  <tr><td>Width</td><td><asp:TextBox ID="txtWidth" runat="server" />
    <asp:RegularExpressionValidator ID="valWidth" runat="server" ControlToValidate="txtWidth" ValidationExpression="\d+%?" ErrorMessage="Width must be a whole number, or a whole number followed by %." /></td></tr>
  <tr><td>Font</td><td><asp:TextBox ID="txtFont" runat="server" /></td></tr>
  <tr><td>Font size</td><td><asp:TextBox ID="txtFontSize" runat="server" /></td></tr>
  <tr><td>Font colour</td><td><asp:TextBox ID="txtFontColor" runat="server" /></td></tr>
  <tr><td>Background colour</td><td><asp:TextBox ID="txtbgColor1" runat="server" /></td></tr>
  <tr><td></td><td><asp:CheckBox ID="ChkItalic" runat="server" Text="Italic" /> <asp:CheckBox ID="ChkBold" runat="server" Text="Bold" /></td></tr>
</table>
<asp:LinkButton ID="cmdUpdate" runat="server" Text="Update" />
<asp:LinkButton ID="cmdCancel" runat="server" Text="Cancel" CausesValidation="False" />
<asp:Label ID="Label1" runat="server" />
