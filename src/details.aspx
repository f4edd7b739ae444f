<%@ Page Inherits="pelroren_form_details" AutoEventWireup="false" MasterPageFile="site.master" %>
<asp:Content ContentPlaceHolderID="tresc" runat="server">
<asp:PlaceHolder id="naglowek" runat="server" />
<asp:DataList id="DataList1" runat="server" RepeatDirection="Horizontal" CssClass="MENU" SelectedItemStyle-CssClass="ROWHIGH"><ItemTemplate><%# Container.DataItem %></ItemTemplate></asp:DataList>
<asp:DataList id="Datalist2" runat="server" RepeatDirection="Horizontal" CssClass="MENU" ItemStyle-CssClass="TABBORD" SelectedItemStyle-CssClass="ROWHIGH"><ItemTemplate><%# Container.DataItem %></ItemTemplate></asp:DataList>
<asp:PlaceHolder id="mainHolder" runat="server" />
<asp:PlaceHolder id="stopka" runat="server" />
</asp:Content>
