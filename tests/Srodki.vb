''' <summary>Assets made as a user makes them: through the five stages of create.aspx.</summary>
Public Module Srodki

    Public Function Unikalna(ByVal nazwa As String) As String
        Return nazwa & " " & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>Walks the wizard up to the summary (stage 5).</summary>
    Public Function DoPodsumowania(ByVal typ As String, ByVal kategoria As String, ByVal dzial As String, ByVal lokal As String, ByVal dane As Object(,)) As Strona
        Dim s As Strona = Strona.Otworz("create.aspx")
        If typ <> "s" Then s = s.Wyslij({{"rblTYP", typ}}, s.Pole("rblTYP"))
        s = s.Kliknij(kategoria).Kliknij(dzial).Kliknij(lokal)
        For i As Integer = 0 To dane.GetUpperBound(0)
            s.Pola(s.Pole(CStr(dane(i, 0)))) = CStr(dane(i, 1))
        Next
        Return s.Kliknij("Dalej")
    End Function

    ''' <summary>Makes an asset and returns its id.</summary>
    Public Function Nowy(ByVal nazwa As String, Optional ByVal typ As String = "s", Optional ByVal dzial As String = "-- Księgowość", Optional ByVal lokal As String = "-- Pokój 101", Optional ByVal kategoria As String = "Komputery") As Integer
        Dim s As Strona = DoPodsumowania(typ, kategoria, dzial, lokal, {{"tbSrNazwa", nazwa}, {"tbSrWartPocz", "1200.50"}, {"tbSrWartAkt", "1000"}}).Kliknij("Zapisz")
        Dim m As Match = Regex.Match(s.Url.Query, "ID=(\d+)")
        Assert.True(m.Success, "not saved: " & s.Url.ToString())
        Return CInt(m.Groups(1).Value)
    End Function

End Module
