<%@ Control Inherits="pelroren_control_details_modify_move_lokal" AutoEventWireup="false" %>
Obecny lokal: <asp:Label id="lblLokalCurr" runat="server" /><br>
Nowy lokal: <asp:DropDownList id="dlLokalNew" runat="server" />
<asp:ImageButton id="ibSave" runat="server" ImageUrl="img/save.svg" AlternateText="Zapisz" />
<asp:Label id="lblErr" runat="server" CssClass="ERR" />
