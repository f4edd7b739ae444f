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
        Assert.Equal("p" & vbTab & "2" & vbTab & "1" & vbTab & "5" & vbTab & "2026-03-04" & vbTab & "99.90" & vbTab & "50.00" & vbTab & "uwagi" & vbTab &
                     "Nowak" & vbTab & "FV/1" & vbTab & "2026-03-01" & vbTab & "Dell" & vbTab & "SN1" & vbTab & "1" & vbTab & "NULL",
                     Strona.Sql("SELECT typ, ID_kateg, ID_dzialu, ID_lokalu, data_pocz, wart_pocz, wart_akt, opis, uzyt, fakt_nr, fakt_dt, producent, serial_no, opened, numer FROM srtrw WHERE ID_sr = " & id & " AND nazwa = '" & nazwa.Substring(0, 1).ToUpper() & nazwa.Substring(1) & "'"))
    End Sub

End Class
