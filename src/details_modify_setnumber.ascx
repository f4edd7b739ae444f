<%@ Control Inherits="pelroren_control_details_modify_setnumber" AutoEventWireup="false" %>
Numer inwentaryzacyjny (0 usuwa): <asp:TextBox id="tbNumAktNew" runat="server" />
<asp:RequiredFieldValidator id="rfSrWartAkt" runat="server" ControlToValidate="tbNumAktNew" CssClass="ERR" ErrorMessage="Wpisz numer!" />
<asp:ImageButton id="ibProp" runat="server" ImageUrl="img/propose.svg" AlternateText="Zaproponuj" CausesValidation="false" />
<asp:ImageButton id="ibSave" runat="server" ImageUrl="img/save.svg" AlternateText="Zapisz" />
<asp:Label id="lblErr" runat="server" CssClass="ERR" />
