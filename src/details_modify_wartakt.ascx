<%@ Control Inherits="pelroren_control_details_modify_wartakt" AutoEventWireup="false" %>
Nowa wartość aktualna: <asp:TextBox id="tbWartAktNew" runat="server" />
<asp:RequiredFieldValidator id="rfSrWartAkt" runat="server" ControlToValidate="tbWartAktNew" CssClass="ERR" ErrorMessage="Wpisz wartość!" />
<asp:RegularExpressionValidator id="reSrWartAkt" runat="server" ControlToValidate="tbWartAktNew" ValidationExpression="\d+([.,]\d{1,2})?" CssClass="ERR" ErrorMessage="Nieprawidłowa kwota!" />
<asp:ImageButton id="ibSave" runat="server" ImageUrl="img/save.svg" AlternateText="Zapisz" />
<asp:Label id="lblErr" runat="server" CssClass="ERR" />
