<%@ Page Inherits="kalendarz" AutoEventWireup="false" %>
<html><body><form runat="server">
<asp:Calendar id="calDzien" runat="server" />
<asp:Literal id="litJS" runat="server" />
</form></body></html>
