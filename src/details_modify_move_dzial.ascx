<%@ Control Inherits="pelroren_control_details_modify_move_dzial" AutoEventWireup="false" %>
Obecny dział: <asp:Label id="lblDzialCurr" runat="server" /><br>
Nowy dział: <asp:DropDownList id="dlDzialNew" runat="server" />
<asp:ImageButton id="ibSave" runat="server" ImageUrl="img/save.svg" AlternateText="Zapisz" />
<asp:Label id="lblErr" runat="server" CssClass="ERR" />
