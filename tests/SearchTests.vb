''' <summary>
''' Tests the search form, its calendar popup and the search_query results page end to end over
''' HTTP. Each test builds its own assets through the create wizard and tags their names with a
''' random string, so counts only see its own rows in the shared database. Result rows are counted
''' from the HTML output and compared with the counts each filter should give.
''' </summary>
Public Class SearchTests

    ''' <summary>
    ''' Counts result rows as links to details.aspx in the HTML output; ST=-1 goes first and the
    ''' caller's filters are appended after it.
    ''' </summary>
    Private Shared Function Znalezione(ByVal zapytanie As String) As Integer
        Return Regex.Matches(Strona.Otworz("search_query.aspx?output=html&ST=-1&" & zapytanie).Html, "details.aspx\?ID=").Count
    End Function

    <Fact>
    Public Sub FormListsTheFiltersAndBindsThemForTheScript()
        Dim s As Strona = Strona.Otworz("search.aspx")
        Assert.Contains("<option value=""/1/2/"">--Księgowość</option>", s.Html)
        Assert.Contains("<option value=""s"">Środek trwały</option>", s.Html)
        Assert.Contains("<option value=""mnt_zmdzial"">Przeniesienie do działu</option>", s.Html)
        ' The script uses client IDs, which here are the posted field names with each $ turned
        ' into _.
        Assert.Contains("F_DA = document.getElementById('" & s.Pole("cbPodDzialy").Replace("$", "_") & "');", s.Html)
        Assert.Contains("kalendarz.aspx?fid=" & s.Pole("tbOperDataStart").Replace("$", "_"), s.Html)
    End Sub

    <Fact>
    Public Sub CalendarWritesThePickedDayIntoTheField()
        Dim s As Strona = Strona.Otworz("kalendarz.aspx?fid=pole1")
        ' Captures the post-back target and argument of the calendar link whose text is 15, so the
        ' test expects the current month to be shown.
        Dim m As Match = Regex.Match(s.Html, "__doPostBack\('(\w+)','(\d+)'\)[^>]*>15</a>")
        s = s.Wyslij(New Object(-1, 1) {}, m.Groups(1).Value, argument:=m.Groups(2).Value)
        ' Expects the opener's field to be set to the 15th of the current month in yyyy-MM-dd
        ' form.
        Assert.Contains("getElementById('pole1').value = '" & Date.Today.ToString("yyyy-MM") & "-15'", s.Html)
    End Sub

    <Fact>
    Public Sub ResultsFollowEachFilter()
        ' The 10-character tag keeps the counts below limited to the two assets made here.
        Dim znak As String = Guid.NewGuid().ToString("N").Substring(0, 10)
        Dim gora As Integer = Nowy("Sprzęt " & znak & " A", dzial:=" Zarząd", lokal:=" Siedziba")
        ' The department and location texts are the link texts that the wizard's Kliknij clicks;
        ' this asset differs from the first in type, department and location.
        Dim dol As Integer = Nowy("Sprzęt " & znak & " B", typ:="p", dzial:="-- Księgowość", lokal:="-- Pokój 102")
        Assert.Equal(2, Znalezione("NA=*" & znak & "*"))
        ' Names start with "Sprzęt ", so a pattern without a leading * matches nothing.
        Assert.Equal(0, Znalezione("NA=" & znak & "*"))
        ' The form lists Księgowość under /1/2/, a child of /1/, so only the Zarząd asset matches
        ' when DA=0 and both match when DA=1.
        Assert.Equal(1, Znalezione("NA=*" & znak & "*&DZ=/1/&DA=0"))
        Assert.Equal(2, Znalezione("NA=*" & znak & "*&DZ=/1/&DA=1"))
        Assert.Equal(1, Znalezione("NA=*" & znak & "*&LO=/1/3/&LA=1"))
        ' Only the second asset was made with type p; the first uses the default s.
        Assert.Equal(1, Znalezione("NA=*" & znak & "*&RO=p"))

        ' No page closes an asset, so the flag is set directly; the test then expects ST=0 to list
        ' it and ST=1 to find one asset.
        Strona.Sql("UPDATE srtrw SET opened = 0 WHERE ID_sr = " & dol)
        Assert.Contains("ID=" & dol & """", Strona.Otworz("search_query.aspx?output=html&ST=0&NA=*" & znak & "*").Html)
        Assert.Equal(1, Znalezione("NA=*" & znak & "*&ST=1"))

        ' Saving a new current value through the details page with the image button records an
        ' operation dated today.
        Strona.Otworz("details.aspx?ID=" & gora & "&OPT=4&FOPT=mod_wartakt").Wyslij({{"tbWartAktNew", "5"}}, obrazek:="ibSave")
        Dim dzis As String = Date.Today.ToString("yyyy-MM-dd")
        Assert.Equal(1, Znalezione("NA=*" & znak & "*&OP=mnt_fin_akt&OS=" & dzis & "&OE=" & dzis))
        ' An end date before the test ran leaves no operations in range.
        Assert.Equal(0, Znalezione("NA=*" & znak & "*&OP=mnt_fin_akt&OE=2000-01-01"))
        Assert.Equal(2, Znalezione("NA=*" & znak & "*&OS=" & dzis))
    End Sub

    <Fact>
    Public Sub ExcelOutputIsAnAttachment()
        Dim nazwa As String = Unikalna("Wiertarka")
        Nowy(nazwa)
        ' A separate client is used because the response is checked for its headers and raw body
        ' rather than parsed as a form.
        Dim odp = New Net.Http.HttpClient().GetAsync(Strona.Adres & "search_query.aspx?output=XLS&ST=-1&NA=" & nazwa).Result
        Assert.Equal("application/vnd.ms-excel", odp.Content.Headers.ContentType.MediaType)
        Assert.StartsWith("attachment; filename=srodki_", odp.Content.Headers.ContentDisposition.ToString())
        Assert.Contains("<td>" & nazwa & "</td>", odp.Content.ReadAsStringAsync().Result)
    End Sub

End Class
