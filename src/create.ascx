<%@ Control Inherits="pelroren_control_create" AutoEventWireup="false" %>
<table class="MENU"><tr>
<td id="tdStage1" runat="server"><asp:LinkButton id="lbGoStage1" runat="server" CausesValidation="false" Text="1. Kategoria" /></td>
<td id="tdStage2" runat="server"><asp:LinkButton id="lbGoStage2" runat="server" CausesValidation="false" Text="2. Dział" /></td>
<td id="tdStage3" runat="server"><asp:LinkButton id="lbGoStage3" runat="server" CausesValidation="false" Text="3. Lokal" /></td>
<td id="tdStage4" runat="server"><asp:LinkButton id="lbGoStage4" runat="server" CausesValidation="false" Text="4. Dane" /></td>
<td id="tdStage5" runat="server"><asp:LinkButton id="lbGoStage5" runat="server" CausesValidation="false" Text="5. Podsumowanie" /></td>
</tr></table>
<asp:Panel id="panStage1" runat="server">
<asp:RadioButtonList id="rblTYP" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
<asp:ListItem Value="s" Selected="true">Środek trwały</asp:ListItem><asp:ListItem Value="p">Przedmiot niskocenny</asp:ListItem>
</asp:RadioButtonList>
<asp:DataGrid id="gridKat" runat="server" AutoGenerateColumns="false" CssClass="GRID" SelectedItemStyle-CssClass="ROWHIGH">
<Columns><asp:ButtonColumn CommandName="Select" DataTextField="nazwa" HeaderText="Kategoria" /></Columns>
</asp:DataGrid>
Wybrana kategoria: <asp:Label id="lblWybKat" runat="server" />
</asp:Panel>
<asp:Panel id="panStage2" runat="server">
<asp:DataGrid id="gridDzial" runat="server" AutoGenerateColumns="false" CssClass="GRID" SelectedItemStyle-CssClass="ROWHIGH">
<Columns><asp:TemplateColumn HeaderText="Dział"><ItemTemplate><asp:LinkButton id="lbDzial" runat="server" CommandName="Select" CausesValidation="false" /></ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
Wybrany dział: <asp:Label id="lblWybDzial" runat="server" />
</asp:Panel>
<asp:Panel id="panStage3" runat="server">
<asp:DataGrid id="gridLok" runat="server" AutoGenerateColumns="false" CssClass="GRID" SelectedItemStyle-CssClass="ROWHIGH">
<Columns><asp:TemplateColumn HeaderText="Lokal"><ItemTemplate><asp:LinkButton id="lbLok" runat="server" CommandName="Select" CausesValidation="false" /></ItemTemplate></asp:TemplateColumn></Columns>
</asp:DataGrid>
Wybrany lokal: <asp:Label id="lblWybLok" runat="server" />
</asp:Panel>
<asp:Panel id="panStage4" runat="server">
<table>
<tr><td>Nazwa</td><td><asp:TextBox id="tbSrNazwa" runat="server" MaxLength="300" /><asp:RequiredFieldValidator id="rfSrNazwa" runat="server" ControlToValidate="tbSrNazwa" CssClass="ERR" ErrorMessage="Wpisz nazwę!" /></td></tr>
<tr><td>Data wprowadzenia</td><td><asp:TextBox id="tbSrDataPocz" runat="server" /><asp:RequiredFieldValidator id="rfSrDataPocz" runat="server" ControlToValidate="tbSrDataPocz" CssClass="ERR" ErrorMessage="Wpisz datę!" /><asp:RegularExpressionValidator id="reSrDataPocz" runat="server" ControlToValidate="tbSrDataPocz" ValidationExpression="\d{4}-\d{2}-\d{2}" CssClass="ERR" ErrorMessage="Data w postaci rrrr-mm-dd!" /></td></tr>
<tr><td>Wartość początkowa</td><td><asp:TextBox id="tbSrWartPocz" runat="server" /><asp:RequiredFieldValidator id="rfSrWartPocz" runat="server" ControlToValidate="tbSrWartPocz" CssClass="ERR" ErrorMessage="Wpisz wartość!" /><asp:RegularExpressionValidator id="reSrWartPocz" runat="server" ControlToValidate="tbSrWartPocz" ValidationExpression="\d+([.,]\d{1,2})?" CssClass="ERR" ErrorMessage="Nieprawidłowa kwota!" /></td></tr>
<tr><td>Wartość aktualna</td><td><asp:TextBox id="tbSrWartAkt" runat="server" /><asp:RequiredFieldValidator id="rfSrWartAkt" runat="server" ControlToValidate="tbSrWartAkt" CssClass="ERR" ErrorMessage="Wpisz wartość!" /><asp:RegularExpressionValidator id="reSrWartAkt" runat="server" ControlToValidate="tbSrWartAkt" ValidationExpression="\d+([.,]\d{1,2})?" CssClass="ERR" ErrorMessage="Nieprawidłowa kwota!" /></td></tr>
<tr><td>Uwagi</td><td><asp:TextBox id="tbSrUwagi" runat="server" TextMode="MultiLine" /></td></tr>
<tr><td>Użytkownik</td><td><asp:TextBox id="tbSrUzyt" runat="server" MaxLength="100" /></td></tr>
<tr><td>Numer faktury</td><td><asp:TextBox id="tbSrFaktNo" runat="server" MaxLength="50" /></td></tr>
<tr><td>Data faktury</td><td><asp:TextBox id="tbSrFaktDt" runat="server" /> <asp:HyperLink id="hlKal1" runat="server" Text="kalendarz" /><asp:RegularExpressionValidator id="reSrFaktDt" runat="server" ControlToValidate="tbSrFaktDt" ValidationExpression="\d{4}-\d{2}-\d{2}" CssClass="ERR" ErrorMessage="Data w postaci rrrr-mm-dd!" /></td></tr>
<tr><td>Producent</td><td><asp:TextBox id="tbSrProduc" runat="server" MaxLength="100" /> <asp:DropDownList id="dlSrProducPodp" runat="server" /></td></tr>
<tr><td>Numer seryjny</td><td><asp:TextBox id="tbSrSerial" runat="server" MaxLength="100" /></td></tr>
</table>
<asp:LinkButton id="lbGotoStage5" runat="server" Text="Dalej" />
</asp:Panel>
<asp:Panel id="panStage5" runat="server">
<table>
<tr><td>Rodzaj</td><td><asp:Label id="lblPodsRodzaj" runat="server" /></td></tr>
<tr><td>Kategoria</td><td><asp:Label id="lblPodsKat" runat="server" /></td></tr>
<tr><td>Dział</td><td><asp:Label id="lblPodsDzial" runat="server" /></td></tr>
<tr><td>Lokal</td><td><asp:Label id="lblPodsLokal" runat="server" /></td></tr>
<tr><td>Nazwa</td><td><asp:Label id="lblPodsNazwa" runat="server" /></td></tr>
<tr><td>Data wprowadzenia</td><td><asp:Label id="lblPodsDataWprow" runat="server" /></td></tr>
<tr><td>Wartość początkowa</td><td><asp:Label id="lblPodsWartPocz" runat="server" /></td></tr>
<tr><td>Wartość aktualna</td><td><asp:Label id="lblPodsWartAkt" runat="server" /></td></tr>
<tr><td>Uwagi</td><td><asp:Label id="lblPodsUwagi" runat="server" /></td></tr>
<tr><td>Użytkownik</td><td><asp:Label id="lblPodsUzyt" runat="server" /></td></tr>
<tr><td>Numer faktury</td><td><asp:Label id="lblPodsFaktNo" runat="server" /></td></tr>
<tr><td>Data faktury</td><td><asp:Label id="lblPodsFaktDt" runat="server" /></td></tr>
<tr><td>Producent</td><td><asp:Label id="lblPodsProduc" runat="server" /></td></tr>
<tr><td>Numer seryjny</td><td><asp:Label id="lblPodsSerial" runat="server" /></td></tr>
</table>
<asp:LinkButton id="lbSrCrFinal" runat="server" Text="Zapisz" />
<asp:Label id="lblErr" runat="server" CssClass="ERR" />
</asp:Panel>
