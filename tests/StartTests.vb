''' <summary>
''' Checks that the start page shows only the menu links the user's rights allow: the main address
''' lists search, create, admin and reports, while the address served for a user without rights
''' lists only search and reports.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MenuShowsTheCellsThatTheRightsAllow()
        Dim s As Strona = Strona.Otworz("")
        For Each link As String In {"search.aspx", "create.aspx", "admin.aspx", "reports.aspx"}
            Assert.Contains("href=""" & link & """", s.Html)
        Next

        Dim bez As Strona = Strona.Otworz("", Strona.AdresBezPraw)
        Assert.Contains("href=""search.aspx""", bez.Html)
        Assert.Contains("href=""reports.aspx""", bez.Html)
        Assert.DoesNotContain("create.aspx", bez.Html)
        Assert.DoesNotContain("admin.aspx", bez.Html)
    End Sub

End Class
