<%@ Control Inherits="pelroren_control_admin_kateg_add" AutoEventWireup="false" %>
Nazwa: <asp:TextBox id="tbAdd" runat="server" MaxLength="50" />
<asp:RequiredFieldValidator id="rfName" runat="server" ControlToValidate="tbAdd" CssClass="ERR" ErrorMessage="Wpisz nazwę!" />
<asp:ImageButton id="ibSave" runat="server" ImageUrl="img/save.svg" AlternateText="Zapisz" />
<asp:Label id="lblErr" runat="server" CssClass="ERR" />
