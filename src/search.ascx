<%@ Control Inherits="pelroren_control_search" AutoEventWireup="false" %>
<table>
<tr><td>Wynik</td><td><asp:DropDownList id="dlOType" runat="server"><asp:ListItem Value="html">HTML</asp:ListItem><asp:ListItem Value="xls">Excel</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>Rodzaj</td><td><asp:DropDownList id="dlSrchTyp" runat="server" /></td></tr>
<tr><td>Kategoria</td><td><asp:DropDownList id="dlSrchKat" runat="server" /></td></tr>
<tr><td>Stan</td><td><asp:DropDownList id="dlStan" runat="server"><asp:ListItem Value="-1">wszystkie</asp:ListItem><asp:ListItem Value="1">otwarte</asp:ListItem><asp:ListItem Value="0">zamknięte</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>Numer</td><td><asp:TextBox id="tbSrchKod" runat="server" /><asp:RegularExpressionValidator id="reKod" runat="server" ControlToValidate="tbSrchKod" ValidationExpression="\d+" CssClass="ERR" ErrorMessage="Numer to same cyfry!" /></td></tr>
<tr><td>Nazwa (* dowolny ciąg)</td><td><asp:TextBox id="tbSrchNaz" runat="server" /></td></tr>
<tr><td>Dział</td><td><asp:DropDownList id="dlSrchDzial" runat="server" /> <asp:CheckBox id="cbPodDzialy" runat="server" Text="z poddziałami" /></td></tr>
<tr><td>Lokal</td><td><asp:DropDownList id="dlSrchLokal" runat="server" /> <asp:CheckBox id="cbPodLokal" runat="server" Text="z podlokalami" /></td></tr>
<tr><td>Operacja</td><td><asp:DropDownList id="dlSrchOper" runat="server" /></td></tr>
<tr><td>Data operacji od</td><td><asp:TextBox id="tbOperDataStart" runat="server" /> <asp:HyperLink id="hlKal1" runat="server" Text="kalendarz" /></td></tr>
<tr><td>Data operacji do</td><td><asp:TextBox id="tbOperDataStop" runat="server" /> <asp:HyperLink id="hlKal2" runat="server" Text="kalendarz" /></td></tr>
<tr><td></td><td><asp:HyperLink id="hlGo" runat="server" NavigateUrl="javascript:szukaj();" Text="Szukaj" /></td></tr>
</table>
<script>
<asp:Literal id="litInit" runat="server" />
</script>
