<%@ Control Inherits="pelroren_control_details_modify" AutoEventWireup="false" %>
Operacja: <asp:DropDownList id="dlOpType" runat="server" AutoPostBack="true" />
<br><asp:PlaceHolder id="plhFunc" runat="server" />
