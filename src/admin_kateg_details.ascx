<%@ Control Inherits="pelroren_control_admin_kateg_details" AutoEventWireup="false" %>
<table>
<tr id="trNormal" runat="server"><td><asp:Label id="lblNazwa" runat="server" /></td>
<td><asp:ImageButton id="ibEdit" runat="server" ImageUrl="img/edit.svg" AlternateText="Zmień" CausesValidation="false" />
<asp:ImageButton id="ibDelete" runat="server" ImageUrl="img/delete.svg" AlternateText="Usuń" /></td></tr>
<tr id="trEdit" runat="server"><td><asp:TextBox id="tbNazwa" runat="server" MaxLength="50" />
<asp:RequiredFieldValidator id="rfName" runat="server" ControlToValidate="tbNazwa" CssClass="ERR" ErrorMessage="Wpisz nazwę!" /></td>
<td><asp:ImageButton id="ibSave" runat="server" ImageUrl="img/save.svg" AlternateText="Zapisz" />
<asp:HyperLink id="hlCancel" runat="server" Text="Anuluj" /></td></tr>
</table>
<asp:Label id="lblErr" runat="server" CssClass="ERR" />
<asp:DataGrid id="gridKST" runat="server" AutoGenerateColumns="false" CssClass="GRID">
<Columns><asp:BoundColumn DataField="numer" HeaderText="Numer" /><asp:TemplateColumn HeaderText="Nazwa"><ItemTemplate><%# HttpUtility.HtmlEncode(DataBinder.Eval(Container.DataItem, "nazwa", "{0}")) %></ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
