''' <summary>
''' Checks details.aspx, the page of one asset, and details_prn.aspx, which renders its printable
''' documents. OPT picks the tab (1 description, 2 functions, 4 modification) and FOPT picks the
''' operation or print inside it. Assets are made with Nowy, and their state is then changed
''' straight in the database with Strona.Sql, for example opened = 0 to close one or numer to give
''' it an inventory number. The address returned by Okno() is loaded as a page of its own to check
''' the opened document.
''' </summary>
Public Class DetailsTests

    <Fact>
    Public Sub DescriptionShowsTheAssetAndItsHistory()
        Dim nazwa As String = Unikalna("projektor <2m> &")
        Dim id As Integer = Nowy(nazwa, dzial:=" Produkcja", lokal:=" Hala")
        ' A change of the current value from 1000.00 to 900 is saved first, so the history has a
        ' second entry to order.
        Strona.Otworz("details.aspx?ID=" & id & "&OPT=4&FOPT=mod_wartakt").Wyslij({{"tbWartAktNew", "900"}}, obrazek:="ibSave")
        Dim s As Strona = Strona.Otworz("details.aspx?ID=" & id)
        ' The name is expected capitalized and HTML-encoded, both in the link and in a span.
        Dim kod As String = System.Net.WebUtility.HtmlEncode("P" & nazwa.Substring(1))
        Assert.Contains(">" & kod & "</A>", s.Html)
        Assert.Contains(">" & kod & "</span>", s.Html)
        Assert.Equal("Środek trwały", s.Tekst("lblRodzaj"))
        Assert.Equal("Produkcja", s.Tekst("lblDzial"))
        Assert.Equal("Hala", s.Tekst("lblLok"))
        ' 1200.50 for the starting value and 1000.00 for the current one are what these assertions
        ' expect Nowy to give a new asset.
        Assert.Equal("1200.50", s.Tekst("lblWartPocz"))
        Assert.Matches("Zmiana wartości aktualnej</td><td><span[^>]*>1000.00</span> &rarr; <span[^>]*>900.00</span>", s.Html)
        ' History is listed newest first, so the value change must come before the acceptance
        ' entry.
        Assert.True(s.Html.IndexOf("Zmiana wartości aktualnej") < s.Html.IndexOf("Przyjęcie środka"), "newest first")
    End Sub

    <Fact>
    Public Sub UnknownAssetGoesBackToTheStartPage()
        Assert.Equal("/", Strona.Otworz("details.aspx?ID=999999999").Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub TabsFollowTheRightsAndTheState()
        Dim id As Integer = Nowy(Unikalna("tablica"))
        ' With all rights, the tabs Opis, Funkcje and Modyfikuj dane appear in that order.
        Assert.Matches("OPT=1'>Opis.*OPT=2'>Funkcje.*OPT=4'>Modyfikuj dane", Strona.Otworz("details.aspx?ID=" & id).Html)
        ' Without rights only Opis remains, and even asking for OPT=4 shows no edit field.
        Dim bez As String = Strona.Otworz("details.aspx?ID=" & id & "&OPT=4", Strona.AdresBezPraw).Html
        Assert.Contains("OPT=1'>Opis", bez)
        Assert.DoesNotContain("OPT=2", bez)
        Assert.DoesNotContain("tbOpis", bez)
        ' Once the asset is closed (opened = 0), the modification tab disappears even for a user
        ' with rights.
        Strona.Sql("UPDATE srtrw SET opened = 0 WHERE ID_sr = " & id)
        Assert.DoesNotContain("OPT=4", Strona.Otworz("details.aspx?ID=" & id).Html)
    End Sub

    <Fact>
    Public Sub FunctionsOfferThePrintsThatTheStateAllows()
        Dim id As Integer = Nowy(Unikalna("szafa"))
        Dim s As Strona = Strona.Otworz("details.aspx?ID=" & id & "&OPT=2")
        ' An open asset without an inventory number offers the department print, but neither the
        ' acceptance print nor the closing print.
        Assert.DoesNotContain("prn_przyjmij", s.Html)
        Assert.Contains("prn_dzial", s.Html)
        Assert.DoesNotContain("prn_close", s.Html)

        ' 900000 + ID gives each test asset its own inventory number; with a number and closed,
        ' the closing print appears and the department print goes away.
        Strona.Sql("UPDATE srtrw SET numer = 900000 + ID_sr, opened = 0 WHERE ID_sr = " & id)
        s = Strona.Otworz("details.aspx?ID=" & id & "&OPT=2").Wybierz("dlOpType", "Wydruk dowodu przyjęcia")
        Assert.DoesNotContain("prn_dzial", s.Html)
        Assert.Contains("prn_close", s.Html)
        ' The chosen acceptance print opens a document that carries that inventory number.
        Dim druk As Strona = Strona.Otworz(s.Okno())
        Assert.Contains("Dowód przyjęcia środka", druk.Html)
        Assert.Contains((900000 + id).ToString(), druk.Html)
    End Sub

    <Fact>
    Public Sub TransferPrintListsTheTransfersAndOpensThePickedOne()
        Dim id As Integer = Nowy(Unikalna("regał"))
        ' One department move and one location move are recorded, so the transfer print has two
        ' operations to tell apart; the department print must not list the location move.
        Strona.Otworz("details.aspx?ID=" & id & "&OPT=4&FOPT=mod_dzial").Wybierz("dlDzialNew", "--Kadry", False).Wyslij(obrazek:="ibSave")
        Strona.Otworz("details.aspx?ID=" & id & "&OPT=4&FOPT=mod_lokal").Wybierz("dlLokalNew", "Hala", False).Wyslij(obrazek:="ibSave")
        Dim s As Strona = Strona.Otworz("details.aspx?ID=" & id & "&OPT=2&FOPT=prn_dzial")
        Assert.DoesNotContain("Przeniesienie z lokalu", s.Html)
        Dim oid As String = Strona.Sql("SELECT ID_oper FROM srtrw_oper WHERE typ_oper = 'mnt_zmdzial' AND ID_sr = " & id)
        ' Submitting the ID of the department move from dlOper makes the page open the print of
        ' that single operation, with its ID passed as OID.
        s = s.Wyslij({{"dlOper", oid}}, s.Pole("dlOper"))
        Assert.Equal("details_prn.aspx?DO=prn_dzial&ID=" & id & "&OID=" & oid, s.Okno())
        Assert.Matches("<td>Do</td>\s*<td>Kadry</td>", Strona.Otworz(s.Okno()).Html)
    End Sub

    <Fact>
    Public Sub PrintedDocumentsOptions()
        Dim nazwa As String = Unikalna("Kserokopiarka")
        Dim id As Integer = Nowy(nazwa)
        Strona.Sql("UPDATE srtrw SET opened = 0 WHERE ID_sr = " & id)
        Strona.Sql("INSERT INTO srtrw_oper (ID_sr, typ_oper, info, user_id) VALUES (" & id & ", 'likwidacja', 'zużyta', 1)")
        ' A closed asset with a liquidation entry feeds the closing print, and the HTML form shows
        ' the entry's info.
        Assert.Contains("zużyta", Strona.Otworz("details_prn.aspx?DO=prn_close&ID=" & id).Html)
        ' SHOWDATA=1 returns the raw DataSet XML instead of the document.
        Assert.StartsWith("<NewDataSet>", Strona.Otworz("details_prn.aspx?DO=prn_close&SHOWDATA=1&ID=" & id).Html)
        ' CTYPE=excel is fetched with a plain HttpClient so the response headers can be read; it
        ' must carry the Excel media type and still contain the name.
        Dim odp = New Net.Http.HttpClient().GetAsync(Strona.Adres & "details_prn.aspx?DO=prn_close&CTYPE=excel&ID=" & id).Result
        Assert.Equal("application/vnd.ms-excel", odp.Content.Headers.ContentType.MediaType)
        Assert.Contains(nazwa, odp.Content.ReadAsStringAsync().Result)
        ' An unknown DO value is answered with an alert.
        Assert.Contains("alert('Niepoprawny przełącznik!')", Strona.Otworz("details_prn.aspx?DO=nic&ID=" & id).Html)
    End Sub

End Class
