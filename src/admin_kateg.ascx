<%@ Control Inherits="pelroren_control_admin_kateg" AutoEventWireup="false" %>
<table><tr><td valign="top">
<asp:DataList id="dListKat" runat="server" DataKeyField="ID_kateg" SelectedItemStyle-CssClass="ROWHIGH">
<ItemTemplate><a href='admin.aspx?OPT=0&ID=<%# DataBinder.Eval(Container.DataItem, "ID_kateg") %>'><%# DataBinder.Eval(Container.DataItem, "nazwa") %></a></ItemTemplate>
</asp:DataList>
<asp:HyperLink id="hlEdit" runat="server" Text="Dodaj" />
</td><td valign="top">
<b><asp:Literal id="litTitle" runat="server" /></b><br>
<asp:PlaceHolder id="plhCont" runat="server" />
</td></tr></table>
