<%@ Control Inherits="pelroren_control_details_func_seloper" AutoEventWireup="false" %>
Operacja: <asp:DropDownList id="dlOper" runat="server" AutoPostBack="true" />
<br><asp:PlaceHolder id="plhJS" runat="server" />
