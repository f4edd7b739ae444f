<%@ Control Inherits="pelroren_control_details_modify_values" AutoEventWireup="false" %>
<table>
<tr><td>Opis</td><td><asp:TextBox id="tbOpis" runat="server" TextMode="MultiLine" /></td></tr>
<tr><td>Użytkownik</td><td><asp:TextBox id="tbUzyt" runat="server" MaxLength="100" /></td></tr>
<tr><td>Numer faktury</td><td><asp:TextBox id="tbNumFakt" runat="server" MaxLength="50" /></td></tr>
<tr><td>Data faktury</td><td><asp:TextBox id="tbDatFakt" runat="server" /><asp:RegularExpressionValidator id="reDatFakt" runat="server" ControlToValidate="tbDatFakt" ValidationExpression="\d{4}-\d{2}-\d{2}" CssClass="ERR" ErrorMessage="Data w postaci rrrr-mm-dd!" /></td></tr>
<tr><td>Producent</td><td><asp:TextBox id="tbProduc" runat="server" MaxLength="100" /> <asp:DropDownList id="dlProducPodp" runat="server" /></td></tr>
<tr><td>Numer seryjny</td><td><asp:TextBox id="tbSerialNo" runat="server" MaxLength="100" /></td></tr>
</table>
<asp:ImageButton id="ibSave" runat="server" ImageUrl="img/save.svg" AlternateText="Zapisz" />
<asp:Label id="lblErr" runat="server" CssClass="ERR" />
