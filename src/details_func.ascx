<%@ Control Inherits="pelroren_control_details_func" AutoEventWireup="false" %>
Funkcja: <asp:DropDownList id="dlOpType" runat="server" AutoPostBack="true" />
<br><asp:PlaceHolder id="plhFunc" runat="server" />
