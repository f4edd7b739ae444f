<%@ Control Inherits="pelroren_control_reports_inventory" AutoEventWireup="false" %>
<table>
<tr><td>Rodzaj</td><td><asp:DropDownList id="dlSrchTyp" runat="server" AutoPostBack="true" /></td></tr>
<tr><td>Lokal</td><td><asp:DropDownList id="dlSrchLokal" runat="server" AutoPostBack="true" Enabled="false" /></td></tr>
<tr><td>Dział</td><td><asp:DropDownList id="dlSrchDzial" runat="server" AutoPostBack="true" Enabled="false" /></td></tr>
</table>
<asp:ImageButton id="butPrnt" runat="server" ImageUrl="img/print.svg" AlternateText="Drukuj" Visible="false" />
<asp:PlaceHolder id="plhJS" runat="server" />
