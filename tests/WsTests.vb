Imports System.Net.Http

Public Class WsTests

    Private Shared ReadOnly Klient As New HttpClient()

    ''' <summary>
    ''' Calls a service method through the form-encoded POST binding and returns the whole response,
    ''' so callers can check the status as well as the body.
    ''' </summary>
    Private Shared Function Wywolaj(ByVal metoda As String, Optional ByVal dane As String = "") As HttpResponseMessage
        Return Klient.PostAsync(Strona.Adres & "ws.asmx/" & metoda, New StringContent(dane, Text.Encoding.UTF8, "application/x-www-form-urlencoded")).Result
    End Function

    ''' <summary>
    ''' Each DataSet row in the diffgram is a Table element carrying a diffgr:id, so counting those
    ''' counts the rows.
    ''' </summary>
    Private Shared Function Wiersze(ByVal xml As String) As Integer
        Return Regex.Matches(xml, "<Table diffgr:id").Count
    End Function

    <Fact>
    Public Sub MethodsReturnTheirDataSets()
        Assert.Contains("<poz_nazwa>--Księgowość</poz_nazwa>", Wywolaj("WezDzialy").Content.ReadAsStringAsync().Result)
        Assert.Contains("<poz_nazwa>--Magazyn</poz_nazwa>", Wywolaj("WezLokale").Content.ReadAsStringAsync().Result)

        Dim nazwa As String = Unikalna("Piec")
        Dim id As Integer = Nowy(nazwa, typ:="p", lokal:="-- Magazyn")
        Dim lokale As String = Wywolaj("InwWezLokale").Content.ReadAsStringAsync().Result
        ' Line feeds are removed so the pattern can span lines, while the (?!</Table>) guard keeps
        ' the ID and its count within one row; the count must equal the database's count of open
        ' assets there.
        Assert.Matches("<ID_lokalu>5</ID_lokalu>(?:(?!</Table>).)*<ile>" & Strona.Sql("SELECT COUNT(*) FROM srtrw WHERE opened = 1 AND ID_lokalu = 5") & "</ile>", lokale.Replace(vbLf, ""))

        ' %25 is an encoded %, so the path ends in a wildcard; the rows must equal the open type-p
        ' assets in locations 4 and 5, while the same path without it must leave out the new
        ' asset.
        Dim lista As String = Wywolaj("Inw_WezListe", "typ=p&drz_lokalu=/4/%25").Content.ReadAsStringAsync().Result
        Assert.Contains(nazwa, lista)
        Assert.Equal(CInt(Strona.Sql("SELECT COUNT(*) FROM srtrw WHERE opened = 1 AND typ = 'p' AND ID_lokalu IN (4, 5)")), Wiersze(lista))
        Assert.DoesNotContain(nazwa, Wywolaj("Inw_WezListe", "typ=p&drz_lokalu=/4/").Content.ReadAsStringAsync().Result)

        Assert.Contains("<nazwa>" & nazwa & "</nazwa>", Wywolaj("Inw_WezItem", "ID_sr=" & id).Content.ReadAsStringAsync().Result)
        ' An unknown ID returns an empty data set, and a non-numeric one returns an error status.
        Assert.Equal(0, Wiersze(Wywolaj("Inw_WezItem", "ID_sr=999999999").Content.ReadAsStringAsync().Result))
        Assert.False(Wywolaj("Inw_WezItem", "ID_sr=abc").IsSuccessStatusCode)
    End Sub

    <Fact>
    Public Sub AnswersSoap()
        Dim koperta As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"">" &
            "<soap:Body><WezDzialy xmlns=""http://tempuri.org//ws"" /></soap:Body></soap:Envelope>"
        Dim zadanie As New HttpRequestMessage(HttpMethod.Post, Strona.Adres & "ws.asmx") With {.Content = New StringContent(koperta, Text.Encoding.UTF8, "text/xml")}
        ' The SOAPAction header is the service namespace followed by the method name, matching the
        ' body's element and namespace.
        zadanie.Headers.Add("SOAPAction", """http://tempuri.org//ws/WezDzialy""")
        Dim xml As String = Klient.SendAsync(zadanie).Result.Content.ReadAsStringAsync().Result
        Assert.Contains("<WezDzialyResult>", xml)
        Assert.Contains("<nazwa>Utrzymanie ruchu</nazwa>", xml)
    End Sub

End Class
