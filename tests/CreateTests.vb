''' <summary>
''' Walks the four-stage asset wizard in create.aspx: a category, a department, a location and then
''' the data form, followed by a summary whose Zapisz link stores the asset. DoPodsumowania brings
''' the wizard to that summary from a type letter, the texts of the three choices and the form
''' fields. The department and location texts carry the prefixes they have in the lists, while the
''' summary shows them bare.
''' </summary>
Public Class CreateTests

    <Fact>
    Public Sub WizardSavesTheEnteredValues()
        Dim nazwa As String = Unikalna("laptop")
        Dim s As Strona = DoPodsumowania("p", "Meble", " Zarząd", "-- Magazyn", {
            {"tbSrNazwa", nazwa}, {"tbSrDataPocz", "2026-03-04"}, {"tbSrWartPocz", "99,90"}, {"tbSrWartAkt", "50"},
            {"tbSrUwagi", "uwagi"}, {"tbSrUzyt", "nowak"}, {"tbSrFaktNo", "FV/1"}, {"tbSrFaktDt", "2026-03-01"},
            {"tbSrProduc", "dell"}, {"tbSrSerial", "SN1"}})
        Assert.Equal("Przedmiot niskocenny", s.Tekst("lblPodsRodzaj"))
        Assert.Equal("Magazyn", s.Tekst("lblPodsLokal"))
        s = s.Kliknij("Zapisz")
        Dim id As String = Regex.Match(s.Url.Query, "ID=(\d+)").Groups(1).Value
        ' The stored row is checked column by column: the comma in 99,90 becomes a decimal point,
        ' amounts come back with two decimals, uzyt and producent get a capitalized first letter,
        ' and the asset starts with opened = 1 and a NULL inventory number. The choices Meble,
        ' Zarząd and Magazyn are stored as the IDs 2, 1 and 5, and the name is matched with its
        ' first letter capitalized.
        Assert.Equal("p" & vbTab & "2" & vbTab & "1" & vbTab & "5" & vbTab & "2026-03-04" & vbTab & "99.90" & vbTab & "50.00" & vbTab & "uwagi" & vbTab &
                     "Nowak" & vbTab & "FV/1" & vbTab & "2026-03-01" & vbTab & "Dell" & vbTab & "SN1" & vbTab & "1" & vbTab & "NULL",
                     Strona.Sql("SELECT typ, ID_kateg, ID_dzialu, ID_lokalu, data_pocz, wart_pocz, wart_akt, opis, uzyt, fakt_nr, fakt_dt, producent, serial_no, opened, numer FROM srtrw WHERE ID_sr = " & id & " AND nazwa = '" & nazwa.Substring(0, 1).ToUpper() & nazwa.Substring(1) & "'"))
    End Sub

    <Fact>
    Public Sub LaterStagesDoNotOpenBeforeTheEarlierAreChosen()
        ' Jumping to stage 4 or 3 before a category is picked keeps the category grid gridKat on
        ' screen.
        Dim s As Strona = Strona.Otworz("create.aspx").Kliknij("4. Dane")
        Assert.Contains("gridKat", s.Html)
        s = s.Kliknij("3. Lokal")
        Assert.Contains("gridKat", s.Html)
        ' After Meble is picked, stage 3 still shows the department grid instead of the locations,
        ' because no department has been chosen yet.
        s = s.Kliknij("Meble").Kliknij("3. Lokal")
        Assert.Contains("gridDzial", s.Html)
        Assert.DoesNotContain("gridLok", s.Html)
    End Sub

    <Fact>
    Public Sub InvalidDataStaysOnStageFour()
        ' Each field is wrong in its own way: an empty name, a date without leading zeros and an
        ' amount containing a letter. The form must stay on stage four with no final save link,
        ' and each validator must show its message.
        Dim s As Strona = DoPodsumowania("s", "Meble", " Zarząd", " Hala", {{"tbSrNazwa", ""}, {"tbSrDataPocz", "2026-1-1"}, {"tbSrWartPocz", "12x"}, {"tbSrWartAkt", "1"}})
        Assert.Contains("tbSrNazwa", s.Html)
        Assert.DoesNotContain("lbSrCrFinal", s.Html)
        Assert.Equal("Wpisz nazwę!", s.Tekst("rfSrNazwa"))
        Assert.Equal("Data w postaci rrrr-mm-dd!", s.Tekst("reSrDataPocz"))
        Assert.Equal("Nieprawidłowa kwota!", s.Tekst("reSrWartPocz"))
    End Sub

    <Fact>
    Public Sub RefusalOfTheProcedureIsShown()
        Dim kategoria As String = Unikalna("Znikająca")
        ' The category exists while the wizard is walked through, but it is deleted before Zapisz.
        ' The procedure then refuses the save, and the page stays on create.aspx with its message.
        Strona.Sql("INSERT INTO slow_kateg (nazwa) VALUES ('" & kategoria & "')")
        Dim s As Strona = DoPodsumowania("s", kategoria, " Zarząd", " Hala", {{"tbSrNazwa", "x"}, {"tbSrWartPocz", "1"}, {"tbSrWartAkt", "1"}})
        Strona.Sql("DELETE FROM slow_kateg WHERE nazwa = '" & kategoria & "'")
        s = s.Kliknij("Zapisz")
        Assert.Contains("create.aspx", s.Url.AbsolutePath)
        Assert.Equal("Nieznana kategoria!", s.Tekst("lblErr"))
    End Sub

    <Fact>
    Public Sub UserWithoutWriteRightGoesToTheStartPage()
        Assert.Equal("/", Strona.Otworz("create.aspx", Strona.AdresBezPraw).Url.AbsolutePath)
    End Sub

End Class
