<%@ Control Inherits="pelroren_control_details_descr" AutoEventWireup="false" %>
<table>
<tr><td>Rodzaj</td><td><asp:Label id="lblRodzaj" runat="server" /></td></tr>
<tr><td>Kategoria</td><td><asp:Label id="lblKat" runat="server" /></td></tr>
<tr><td>Nazwa</td><td><asp:Label id="lblNazwa" runat="server" /></td></tr>
<tr><td>Numer</td><td><asp:Label id="lblNumer" runat="server" /></td></tr>
<tr><td>Dział</td><td><asp:Label id="lblDzial" runat="server" /></td></tr>
<tr><td>Lokal</td><td><asp:Label id="lblLok" runat="server" /></td></tr>
<tr><td>Data wprowadzenia</td><td><asp:Label id="lblDatWprow" runat="server" /></td></tr>
<tr><td>Wartość początkowa</td><td><asp:Label id="lblWartPocz" runat="server" /></td></tr>
<tr><td>Wartość aktualna</td><td><asp:Label id="lblWartAkt" runat="server" /></td></tr>
<tr><td>Opis</td><td><asp:Label id="lblOpis" runat="server" /></td></tr>
<tr><td>Użytkownik</td><td><asp:Label id="lblUzyt" runat="server" /></td></tr>
<tr><td>Numer faktury</td><td><asp:Label id="lblNumFakt" runat="server" /></td></tr>
<tr><td>Data faktury</td><td><asp:Label id="lblDatFakt" runat="server" /></td></tr>
<tr><td>Producent</td><td><asp:Label id="lblProducent" runat="server" /></td></tr>
<tr><td>Numer seryjny</td><td><asp:Label id="lblSerialNo" runat="server" /></td></tr>
</table>
<asp:DataGrid id="gridEvents" runat="server" AutoGenerateColumns="false" CssClass="GRID">
<Columns>
<asp:BoundColumn DataField="data" HeaderText="Data" />
<asp:BoundColumn DataField="oper_nazwa" HeaderText="Operacja" />
<asp:TemplateColumn HeaderText="Przed / po"><ItemTemplate><asp:Label id="lblPrzed" runat="server" /> &rarr; <asp:Label id="lblPo" runat="server" /></ItemTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="info" HeaderText="Informacja" />
<asp:BoundColumn DataField="uzytkownik" HeaderText="Użytkownik" />
</Columns>
</asp:DataGrid>
