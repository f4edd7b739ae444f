''' <summary>
''' Exercises the modification tab of details.aspx (OPT=4), where FOPT selects one operation:
''' mod_dane for descriptive data, mod_wartakt for the current value, mod_dzial and mod_lokal for
''' moves, and mod_numer for the inventory number. Each test makes its own asset with Nowy, posts
''' the operation's form through Modyfikuj and Wyslij, and checks the effect in the description
''' labels, in the history table srtrw_oper or directly in srtrw. One test keeps pages that were
''' loaded before other changes were saved, to show that saving from such a page is refused and
''' writes nothing.
''' </summary>
Public Class ModifyTests

    ''' <summary>
    ''' Opens one operation's form directly by its FOPT, without going through the dlOpType list.
    ''' </summary>
    Private Shared Function Modyfikuj(ByVal id As Integer, ByVal fopt As String) As Strona
        Return Strona.Otworz("details.aspx?ID=" & id & "&OPT=4&FOPT=" & fopt)
    End Function

    <Fact>
    Public Sub ChoosingAnOperationLoadsItsControl()
        Dim id As Integer = Nowy(Unikalna("monitor"))
        ' Choosing from dlOpType reloads the page with the matching FOPT, and the new-value box is
        ' prefilled with the current 1000.00.
        Dim s As Strona = Strona.Otworz("details.aspx?ID=" & id & "&OPT=4").Wybierz("dlOpType", "Zmiana wartości aktualnej")
        Assert.Contains("FOPT=mod_wartakt", s.Url.Query)
        Assert.Equal("1000.00", s.Pola(s.Pole("tbWartAktNew")))
    End Sub

    <Fact>
    Public Sub DataChangesShowInTheDescriptionAndHistory()
        Dim id As Integer = Nowy(Unikalna("drukarka"))
        ' uzyt and producent are expected with a capitalized first letter and the other fields as
        ' entered; each changed field adds its own history entry.
        Dim s As Strona = Modyfikuj(id, "mod_dane").Wyslij({{"tbOpis", "nowy opis"}, {"tbUzyt", "kowal"}, {"tbNumFakt", "FV/9"}, {"tbDatFakt", "2026-02-03"},
                                                          {"tbProduc", "hp"}, {"tbSerialNo", "X1"}}, obrazek:="ibSave")
        Assert.Equal("nowy opis", s.Tekst("lblOpis"))
        Assert.Equal("Kowal", s.Tekst("lblUzyt"))
        Assert.Equal("FV/9", s.Tekst("lblNumFakt"))
        Assert.Equal("2026-02-03", s.Tekst("lblDatFakt"))
        Assert.Equal("Hp", s.Tekst("lblProducent"))
        Assert.Equal("X1", s.Tekst("lblSerialNo"))
        For Each info As String In {"Zmiana opisu", "Zmiana użytkownika", "Zmiana nr faktury", "Zmiana daty faktury", "Zmiana producenta", "Zmiana nr seryjnego"}
            Assert.Contains(info, s.Html)
        Next
    End Sub

    <Fact>
    Public Sub DataChecksRefuseAndSaveNothing()
        Dim id As Integer = Nowy(Unikalna("skaner"))
        ' A producer without a serial number is refused, and so is an invoice number with an empty
        ' date.
        Dim s As Strona = Modyfikuj(id, "mod_dane").Wyslij({{"tbProduc", "canon"}}, obrazek:="ibSave")
        Assert.Contains("Musisz wpisać Producenta i Numer Seryjny!", s.Tekst("lblErr"))
        s = Modyfikuj(id, "mod_dane").Wyslij({{"tbNumFakt", "FV/2"}, {"tbDatFakt", ""}}, obrazek:="ibSave")
        Assert.Contains("Nieprawidłowa data!", s.Tekst("lblErr"))
        ' Neither refused save adds to the history, which keeps only the single entry that the
        ' creation made.
        Assert.Equal("1", Strona.Sql("SELECT COUNT(*) FROM srtrw_oper WHERE ID_sr = " & id))
    End Sub

    <Fact>
    Public Sub CurrentValueChangeIsSavedWithItsHistory()
        Dim id As Integer = Nowy(Unikalna("serwer"))
        ' 750,25 written with a decimal comma is saved as 750.25. The newest history row records
        ' the type mnt_fin_akt with the value before and after the change.
        Dim s As Strona = Modyfikuj(id, "mod_wartakt").Wyslij({{"tbWartAktNew", "750,25"}}, obrazek:="ibSave")
        Assert.Equal("750.25", s.Tekst("lblWartAkt"))
        Assert.Equal("mnt_fin_akt" & vbTab & "1000.00" & vbTab & "750.25", Strona.Sql("SELECT typ_oper, dec_przed, dec_po FROM srtrw_oper WHERE ID_sr = " & id & " ORDER BY ID_oper DESC LIMIT 1"))
    End Sub

    <Fact>
    Public Sub ChangesMadeMeanwhileAreRefusedWithTheMessage()
        Dim id As Integer = Nowy(Unikalna("kamera"))
        ' Three forms are loaded first, and then the same three operations are saved from fresh
        ' pages, so the three earlier pages hold outdated data.
        Dim dane As Strona = Modyfikuj(id, "mod_dane"), wartosc As Strona = Modyfikuj(id, "mod_wartakt"), dzial As Strona = Modyfikuj(id, "mod_dzial")
        Modyfikuj(id, "mod_dane").Wyslij({{"tbNumFakt", "FV/1"}, {"tbDatFakt", "2026-01-02"}}, obrazek:="ibSave")
        Modyfikuj(id, "mod_wartakt").Wyslij({{"tbWartAktNew", "800"}}, obrazek:="ibSave")
        Modyfikuj(id, "mod_dzial").Wybierz("dlDzialNew", "--Kadry", False).Wyslij(obrazek:="ibSave")
        ' The snapshot covers the fields the three operations touch plus the history count, and it
        ' must be unchanged after the refused saves.
        Dim stan As String = "SELECT opis, fakt_nr, wart_akt, ID_dzialu, (SELECT COUNT(*) FROM srtrw_oper o WHERE o.ID_sr = s.ID_sr) FROM srtrw s WHERE ID_sr = " & id
        Dim przed As String = Strona.Sql(stan)

        Const Zmienione As String = "Dane zostały w międzyczasie zmienione!"
        ' For mod_dane the message only has to be part of lblErr, while the other two operations
        ' must show it alone.
        Assert.Contains(Zmienione, dane.Wyslij({{"tbOpis", "inny opis"}, {"tbNumFakt", "FV/2"}, {"tbDatFakt", "2026-01-03"}}, obrazek:="ibSave").Tekst("lblErr"))
        Assert.Equal(Zmienione, wartosc.Wyslij({{"tbWartAktNew", "700"}}, obrazek:="ibSave").Tekst("lblErr"))
        Assert.Equal(Zmienione, dzial.Wybierz("dlDzialNew", "Produkcja", False).Wyslij(obrazek:="ibSave").Tekst("lblErr"))
        Assert.Equal(przed, Strona.Sql(stan))
    End Sub

    ''' <summary>
    ''' Each row gives the operation, its list, the target as listed, the label that shows the
    ''' current place, the document title, and the places before and after; a new asset is expected
    ''' to start in Księgowość and Pokój 101.
    ''' </summary>
    <Theory>
    <InlineData("mod_dzial", "dlDzialNew", "--Kadry", "lblDzialCurr", "Dowód przesunięcia do działu", "Księgowość", "Kadry")>
    <InlineData("mod_lokal", "dlLokalNew", "--Magazyn", "lblLokalCurr", "Dowód przesunięcia do lokalu", "Pokój 101", "Magazyn")>
    Public Sub MoveOpensTheTransferDocument(ByVal fopt As String, ByVal lista As String, ByVal docelowy As String, ByVal obecny As String, ByVal tytul As String, ByVal z As String, ByVal na As String)
        Dim id As Integer = Nowy(Unikalna("biurko"))
        Dim s As Strona = Modyfikuj(id, fopt)
        Assert.Equal(z, s.Tekst(obecny))
        ' Saving a move leads straight to the transfer document in details_prn.aspx. Its Z and Do
        ' rows hold the old and new place, and the description afterwards shows the new one.
        s = s.Wybierz(lista, docelowy, False).Wyslij(obrazek:="ibSave")
        Assert.Contains("details_prn.aspx", s.Url.AbsolutePath)
        Assert.Contains(tytul, s.Html)
        Assert.Matches("<td>Z</td>\s*<td>" & z & "</td>\s*</tr>\s*<tr>\s*<td>Do</td>\s*<td>" & na & "</td>", s.Html)
        Assert.Equal(na, Strona.Otworz("details.aspx?ID=" & id).Tekst(If(fopt = "mod_dzial", "lblDzial", "lblLok")))
    End Sub

    <Fact>
    Public Sub InventoryNumberIsProposedSavedRefusedWhenTakenAndCleared()
        Dim id As Integer = Nowy(Unikalna("krzesło"))
        Dim drugi As Integer = Nowy(Unikalna("stół"))
        ' ibProp proposes one more than the highest inventory number in srtrw (1 when there is
        ' none), and ibSave then stores it.
        Dim s As Strona = Modyfikuj(id, "mod_numer").Wyslij(obrazek:="ibProp")
        Dim numer As String = s.Pola(s.Pole("tbNumAktNew"))
        Assert.Equal(Integer.Parse(Strona.Sql("SELECT IFNULL(MAX(numer), 0) FROM srtrw")) + 1, Integer.Parse(numer))
        s = s.Wyslij(obrazek:="ibSave")
        Assert.Equal(numer, s.Tekst("lblNumer"))

        ' The second asset cannot take a number another asset already holds: the save is refused
        ' and its number stays NULL.
        s = Modyfikuj(drugi, "mod_numer").Wyslij({{"tbNumAktNew", numer}}, obrazek:="ibSave")
        Assert.Equal("Nie zmodyfikowano rekordu!", s.Tekst("lblErr"))
        Assert.Equal("NULL", Strona.Sql("SELECT IFNULL(numer, 'NULL') FROM srtrw WHERE ID_sr = " & drugi))

        ' Entering 0 clears the number, so the label becomes empty and the history records the
        ' change from the old number.
        s = Modyfikuj(id, "mod_numer").Wyslij({{"tbNumAktNew", "0"}}, obrazek:="ibSave")
        Assert.Equal("", s.Tekst("lblNumer"))
        Assert.Contains("Zmiana numeru inwentaryzacyjnego z " & numer & " na", s.Html)
    End Sub

End Class
