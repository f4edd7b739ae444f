<%@ Control Inherits="pelroren_control_default" AutoEventWireup="false" %>
<table class="MENU">
<tr>
<td id="tdSearch" runat="server"><a href="search.aspx">Wyszukiwanie</a></td>
<td id="tdCreate" runat="server"><a href="create.aspx">Utwórz nowy</a></td>
<td id="tdAdmin" runat="server"><a href="admin.aspx">Administracja</a></td>
<td id="tdReports" runat="server"><a href="reports.aspx">Raporty</a></td>
</tr>
</table>
