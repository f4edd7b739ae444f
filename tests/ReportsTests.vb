''' <summary>
''' Covers reports.aspx, whose three dependent lists narrow the inventory sheet by asset type,
''' location and department, and the sheet itself in details_prn.aspx with DO=prn_inwent. Each list
''' entry is followed by a count of open assets in parentheses. Expected counts are not fixed
''' numbers: Ile counts the open type-p assets in the database, so the tests hold whatever other
''' rows exist. In the seeded data, location 5 is Magazyn, location 4 is Hala and department 3 is
''' Kadry.
''' </summary>
Public Class ReportsTests

    ''' <summary>
    ''' The condition is pasted into the SQL as it stands; passing "1" counts every open type-p
    ''' asset.
    ''' </summary>
    Private Shared Function Ile(ByVal warunek As String) As String
        Return Strona.Sql("SELECT COUNT(*) FROM srtrw WHERE opened = 1 AND typ = 'p' AND " & warunek)
    End Function

    <Fact>
    Public Sub TypeLocationAndDepartmentLeadToTheInventorySheet()
        Dim kadry1 As String = Unikalna("Lampa"), kadry2 As String = Unikalna("Lampa"), ksiegowosc As String = Unikalna("Lampa"), srodek As String = Unikalna("Lampa")
        For Each n As String In {kadry1, kadry2}
            Nowy(n, typ:="p", dzial:="-- Kadry", lokal:="-- Magazyn")
        Next
        Nowy(ksiegowosc, typ:="p", dzial:="-- Księgowość", lokal:="-- Magazyn")
        Nowy(srodek, typ:="s", dzial:="-- Kadry", lokal:="-- Magazyn")

        ' Picking a type enables the location list and gives its entries their counts.
        Dim s As Strona = Strona.Otworz("reports.aspx").Wybierz("dlSrchTyp", "Przedmiot niskocenny")
        Assert.Contains(">--Magazyn (" & Ile("ID_lokalu = 5") & ")</option>", s.Html)
        Assert.DoesNotContain("disabled", Regex.Match(s.Html, "<select[^>]*dlSrchLokal[^>]*>").Value)
        s = s.Wybierz("dlSrchLokal", "--Magazyn (" & Ile("ID_lokalu = 5") & ")")
        Assert.Contains(">--Kadry (" & Ile("ID_lokalu = 5 AND ID_dzialu = 3") & ")</option>", s.Html)
        Dim oczekiwane As New List(Of String)
        ' Departments are read in tree order with two dashes per level, as the list shows them.
        ' Only those with at least one matching asset are expected, so the list must skip empty
        ' departments while keeping the tree order.
        For Each dzial As String In Strona.Sql("SELECT ID_dzialu, CONCAT(REPEAT('--', poziom), nazwa) FROM firma_dzial ORDER BY drzewko").Split(vbLf)
            Dim pola As String() = dzial.Split(vbTab)
            Dim ileWDziale As String = Ile("ID_lokalu = 5 AND ID_dzialu = " & pola(0))
            If ileWDziale <> "0" Then oczekiwane.Add(pola(1) & " (" & ileWDziale & ")")
        Next
        Dim lista As String = Regex.Match(s.Html, "<select[^>]*dlSrchDzial.*?</select>", RegexOptions.Singleline).Value
        Assert.Equal(oczekiwane, Regex.Matches(lista, "<option[^>]*>([^<]+)</option>").Select(Function(m) System.Net.WebUtility.HtmlDecode(m.Groups(1).Value)))
        ' The print button opens the sheet with TYP, LOK and DZI taken from the three choices.
        s = s.Wybierz("dlSrchDzial", "--Kadry (" & Ile("ID_lokalu = 5 AND ID_dzialu = 3") & ")").Wyslij(obrazek:="butPrnt")
        Assert.Equal("details_prn.aspx?DO=prn_inwent&TYP=p&LOK=5&DZI=3", s.Okno())
        ' Switching the type to Środek trwały sets LOK and DZI back to 0.
        Assert.Equal("details_prn.aspx?DO=prn_inwent&TYP=s&LOK=0&DZI=0", s.Wybierz("dlSrchTyp", "Środek trwały").Wyslij(obrazek:="butPrnt").Okno())

        ' s still holds the page from the Kadry choice, so this sheet is type p in Magazyn and
        ' Kadry. Both Kadry lamps must be on it, while the Księgowość lamp and the type-s asset
        ' must not.
        Dim arkusz As String = Strona.Otworz(s.Okno()).Html
        Assert.Contains(kadry1, arkusz)
        Assert.Contains(kadry2, arkusz)
        Assert.DoesNotContain(ksiegowosc, arkusz)
        Assert.DoesNotContain(srodek, arkusz)
        Assert.Contains("Pozycji: " & Ile("ID_lokalu = 5 AND ID_dzialu = 3"), arkusz)
        ' A 0 for DZI, or for both LOK and DZI, drops that restriction, as the totals show.
        Assert.Contains("Pozycji: " & Ile("ID_lokalu = 5"), Strona.Otworz("details_prn.aspx?DO=prn_inwent&TYP=p&LOK=5&DZI=0").Html)
        Assert.Contains("Pozycji: " & Ile("1"), Strona.Otworz("details_prn.aspx?DO=prn_inwent&TYP=p&LOK=0&DZI=0").Html)
    End Sub

    <Fact>
    Public Sub ClosedAssetsAreNotCounted()
        Dim id As Integer = Nowy(Unikalna("Wentylator"), typ:="p", lokal:=" Hala")
        Dim przed As String = Ile("ID_lokalu = 4")
        ' Closing the asset lowers the Hala count by one.
        Strona.Sql("UPDATE srtrw SET opened = 0 WHERE ID_sr = " & id)
        Dim s As Strona = Strona.Otworz("reports.aspx").Wybierz("dlSrchTyp", "Przedmiot niskocenny")
        Assert.Equal(CInt(przed) - 1, CInt(Ile("ID_lokalu = 4")))
        ' When no asset is left in Hala its entry is expected to vanish; otherwise the entry shows
        ' the new count.
        If Ile("ID_lokalu = 4") = "0" Then Assert.DoesNotContain(">Hala (", s.Html) Else Assert.Contains(">Hala (" & Ile("ID_lokalu = 4") & ")", s.Html)
    End Sub

End Class
