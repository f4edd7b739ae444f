''' <summary>
''' Drives the category administration page admin.aspx through Strona as a browser would: OPT=0
''' lists the categories, ID selects one, MODE=add with tbAdd and the ibSave image button inserts
''' one, and ibEdit followed by ibSave renames it. Results are read from the returned HTML and
''' labels, and also straight from the database with Strona.Sql, whose result the assertions compare
''' as text. The tests rely on seeded categories: Meble with ID 2, and a category named Komputery
''' that ID 3 cannot be renamed to.
''' </summary>
Public Class AdminTests

    ''' <summary>
    ''' Fills tbAdd and submits with ibSave; on success the returned page is the new category's own
    ''' page, with its ID in the query.
    ''' </summary>
    Private Shared Function Dodaj(ByVal nazwa As String) As Strona
        Return Strona.Otworz("admin.aspx?OPT=0&MODE=add").Wyslij({{"tbAdd", nazwa}}, obrazek:="ibSave")
    End Function

    <Fact>
    Public Sub ListSelectsACategoryAndShowsItsAssets()
        Dim nazwa As String = Unikalna("fotel <2m> &")
        Nowy(nazwa, kategoria:="Meble")
        Dim s As Strona = Strona.Otworz("admin.aspx?OPT=0")
        Assert.Contains("admin.aspx?OPT=0&ID=2'>Meble</a>", s.Html)
        s = Strona.Otworz("admin.aspx?OPT=0&ID=2")
        Assert.Contains("class=""ROWHIGH""><a href='admin.aspx?OPT=0&ID=2'>Meble", s.Html)
        Assert.Equal("Meble", s.Tekst("lblNazwa"))
        ' The page is expected to show the name with its first letter in upper case and
        ' HTML-encoded, so the "<2m> &" part must arrive as entities.
        Assert.Contains("<td>" & System.Net.WebUtility.HtmlEncode("F" & nazwa.Substring(1)) & "</td>", s.Html)
        ' A category that still holds an asset offers no delete button, and calling the delete
        ' procedure on it directly is expected to return -1 through its OUT parameter @r.
        Assert.DoesNotContain("ibDelete", s.Html)
        Assert.Equal("-1", Strona.Sql("CALL ws_srtrw_slow_kateg_del(2, @r); SELECT @r"))
    End Sub

    <Fact>
    Public Sub AddRenameAndDelete()
        Dim nazwa As String = Unikalna("narzędzia")
        Dim s As Strona = Dodaj(nazwa)
        ' The new ID is taken from the query of the page the insert led to, so the final database
        ' check can look for that exact row.
        Dim id As String = Regex.Match(s.Url.Query, "ID=(\d+)").Groups(1).Value
        Assert.Equal("N" & nazwa.Substring(1), s.Tekst("lblNazwa"))

        s = s.Wyslij(obrazek:="ibEdit").Wyslij({{"tbNazwa", nazwa & " ręczne"}}, obrazek:="ibSave")
        Assert.Equal("N" & nazwa.Substring(1) & " ręczne", s.Tekst("lblNazwa"))

        s = s.Wyslij(obrazek:="ibDelete")
        ' Deleting returns to the plain list, and the row must be gone from slow_kateg.
        Assert.Equal("?OPT=0", s.Url.Query)
        Assert.Equal("0", Strona.Sql("SELECT COUNT(*) FROM slow_kateg WHERE ID_kateg = " & id))
    End Sub

    <Fact>
    Public Sub EmptyAndDuplicateNamesAreRefused()
        Dim s As Strona = Dodaj("")
        ' An empty name is stopped by the validator rfName: its message is in the page, its span
        ' is not hidden, and the page stays in add mode.
        Assert.Matches("id=""[^""]*rfName""[^>]*>Wpisz nazwę!", s.Html)
        Assert.DoesNotContain("visibility:hidden", Regex.Match(s.Html, "<span[^>]*rfName[^>]*>").Value)
        Assert.Contains("MODE=add", s.Url.Query)
        ' "meble" collides with the seeded Meble, and the insert is refused with the procedure's
        ' -1 shown in lblErr.
        Assert.Equal("Nie wstawiono rekordu (-1)!", Dodaj("meble").Tekst("lblErr"))
        s = Strona.Otworz("admin.aspx?OPT=0&ID=3").Wyslij(obrazek:="ibEdit").Wyslij({{"tbNazwa", "Komputery"}}, obrazek:="ibSave")
        Assert.Equal("Nie zmodyfikowano rekordu (-1)!", s.Tekst("lblErr"))
    End Sub

    <Fact>
    Public Sub UserWithoutAdminRightGoesToTheStartPage()
        Assert.Equal("/", Strona.Otworz("admin.aspx?OPT=0", Strona.AdresBezPraw).Url.AbsolutePath)
    End Sub

End Class
