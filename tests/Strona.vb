Imports System.Net
Imports System.Net.Http

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A page of the started site as a browser holds it: its address, its HTML and its form's fields,
''' with post-backs as the page's links, lists and buttons send them.
''' </summary>
Public Class Strona
    ''' <summary>
    ''' Base address that page paths passed to Otworz are resolved against.
    ''' </summary>
    Public Const Adres As String = "http://127.0.0.1:8080/"
    ''' <summary>The same site served with a user who has no rights.</summary>
    Public Const AdresBezPraw As String = "http://127.0.0.1:8081/"

    ''' <summary>
    ''' One client serves every page, so its default handler's cookie container, and with it the
    ''' session, is shared across all pages.
    ''' </summary>
    Private Shared ReadOnly Klient As New HttpClient()

    ''' <summary>
    ''' Taken from the final request, so after a redirect it holds the redirected address, which is
    ''' where Nowy reads the new asset's ID.
    ''' </summary>
    Public Url As Uri
    Public Html As String
    ''' <summary>
    ''' Field name to value, as the form would post them; Wybierz and callers change it directly
    ''' before posting.
    ''' </summary>
    Public ReadOnly Pola As New Dictionary(Of String, String)

    Public Shared Function Otworz(ByVal sciezka As String, Optional ByVal adres As String = Adres) As Strona
        Return Pobierz(Klient.GetAsync(New Uri(New Uri(adres), sciezka)).Result)
    End Function

    Private Shared Function Pobierz(ByVal odp As HttpResponseMessage) As Strona
        ' Builds the field set a browser would send from this HTML alone, using regular
        ' expressions rather than a parser.
        Dim s As New Strona With {.Url = odp.RequestMessage.RequestUri, .Html = odp.Content.ReadAsStringAsync().Result}
        For Each m As Match In Regex.Matches(s.Html, "<input\b[^>]*>")
            Dim typ As String = Atrybut(m.Value, "type")
            ' Buttons are sent only when clicked, and unticked checkboxes and radios are not sent
            ' at all.
            If typ = "submit" OrElse typ = "image" OrElse ((typ = "checkbox" OrElse typ = "radio") AndAlso Not m.Value.Contains("checked")) Then Continue For
            s.Pola(Atrybut(m.Value, "name")) = WebUtility.HtmlDecode(Atrybut(m.Value, "value"))
        Next
        For Each m As Match In Regex.Matches(s.Html, "<select\b([^>]*)>(.*?)</select>", RegexOptions.Singleline)
            ' Disabled lists are left out, as a browser leaves them out.
            If m.Groups(1).Value.Contains("disabled") Then Continue For
            Dim opcje As MatchCollection = Regex.Matches(m.Groups(2).Value, "<option\b[^>]*>")
            Dim wybrana As String = Nothing
            For Each o As Match In opcje
                ' The selected option wins; when none is marked, the first option is kept, and a
                ' list with no options posts "".
                If o.Value.Contains("selected") OrElse wybrana Is Nothing Then wybrana = WebUtility.HtmlDecode(Atrybut(o.Value, "value"))
            Next
            s.Pola(Atrybut(m.Value, "name")) = If(wybrana, "")
        Next
        For Each m As Match In Regex.Matches(s.Html, "<textarea\b([^>]*)>(.*?)</textarea>", RegexOptions.Singleline)
            ' The leading line break after the opening tag is not part of the value, so it is
            ' trimmed.
            s.Pola(Atrybut(m.Value, "name")) = WebUtility.HtmlDecode(m.Groups(2).Value.TrimStart(ChrW(13), ChrW(10)))
        Next
        Return s
    End Function

    Private Shared Function Atrybut(ByVal znacznik As String, ByVal nazwa As String) As String
        Dim m As Match = Regex.Match(znacznik, "\b" & nazwa & "=""([^""]*)""")
        ' A missing attribute yields "", so an input without a name is stored under the empty key.
        Return If(m.Success, m.Groups(1).Value, "")
    End Function

    ''' <summary>The form field whose name ends with the control's ID.</summary>
    Public Function Pole(ByVal id As String) As String
        ' Posted names carry their naming-container prefixes joined by $, so a name such as
        ' a$b$tbSrNazwa is found by the ID tbSrNazwa; the ID is placed into the pattern unescaped.
        Dim m As Match = Regex.Match(Html, "name=""([^""]*\$" & id & ")""")
        Assert.True(m.Success, "no field " & id & " on " & Url.ToString())
        Return m.Groups(1).Value
    End Function

    ''' <summary>Fills fields by the controls' IDs, then posts the form.</summary>
    Public Function Wyslij(ByVal wartosci As Object(,), Optional ByVal cel As String = "", Optional ByVal obrazek As String = "", Optional ByVal argument As String = "") As Strona
        ' Works on a copy, so this page's Pola stay as they were and the page can be posted again.
        Dim dane As New Dictionary(Of String, String)(Pola)
        For i As Integer = 0 To wartosci.GetUpperBound(0)
            Dim nazwa As String = Pole(CStr(wartosci(i, 0)))
            ' A Nothing value removes the field, which is how a checkbox is unticked.
            If wartosci(i, 1) Is Nothing Then dane.Remove(nazwa) Else dane(nazwa) = CStr(wartosci(i, 1))
        Next
        dane("__EVENTTARGET") = cel
        dane("__EVENTARGUMENT") = argument
        If obrazek <> "" Then
            ' An image button's click is sent as its .x and .y coordinates; any value is accepted.
            dane(Pole(obrazek) & ".x") = "1"
            dane(Pole(obrazek) & ".y") = "1"
        End If
        Dim akcja As String = WebUtility.HtmlDecode(Regex.Match(Html, "<form\b[^>]*action=""([^""]*)""").Groups(1).Value)
        ' The action is resolved against the current address, so a relative action posts back to
        ' the same folder.
        Return Pobierz(Klient.PostAsync(New Uri(Url, akcja), New FormUrlEncodedContent(dane)).Result)
    End Function

    Public Function Wyslij(Optional ByVal cel As String = "", Optional ByVal obrazek As String = "") As Strona
        Return Wyslij(New Object(-1, 1) {}, cel, obrazek)
    End Function

    ''' <summary>Clicks the post-back link whose text is given.</summary>
    Public Function Kliknij(ByVal tekst As String) As Strona
        ' Attribute values usually encode the quotes as &#39;; the plain-quote form is tried next,
        ' and only links with an empty argument match.
        Dim m As Match = Regex.Match(Html, "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)""[^>]*>" & Regex.Escape(tekst) & "</a>")
        If Not m.Success Then m = Regex.Match(Html, "__doPostBack\('([^']+)',''\)""[^>]*>" & Regex.Escape(tekst) & "</a>")
        Assert.True(m.Success, "no link " & tekst & " on " & Url.ToString())
        Return Wyslij(m.Groups(1).Value)
    End Function

    ''' <summary>Chooses a list's option by its text; an AutoPostBack list posts back.</summary>
    Public Function Wybierz(ByVal id As String, ByVal tekst As String, Optional ByVal postBack As Boolean = True) As Strona
        Dim nazwa As String = Pole(id)
        Dim lista As String = Regex.Match(Html, "<select name=""" & Regex.Escape(nazwa) & """.*?</select>", RegexOptions.Singleline).Value
        ' First tries the option text as HTML-encoded on the page, restoring the &# that
        ' Regex.Escape escaped, then the raw text.
        Dim m As Match = Regex.Match(lista, "<option\b[^>]*value=""([^""]*)""[^>]*>" & Regex.Escape(WebUtility.HtmlEncode(tekst)).Replace("&\#", "&#") & "</option>")
        If Not m.Success Then m = Regex.Match(lista, "<option\b[^>]*value=""([^""]*)""[^>]*>" & Regex.Escape(tekst) & "</option>")
        Assert.True(m.Success, "no option " & tekst & " in " & id)
        Pola(nazwa) = WebUtility.HtmlDecode(m.Groups(1).Value)
        Return If(postBack, Wyslij(nazwa), Me)
    End Function

    ''' <summary>The address that the page's script opens with openWin.</summary>
    Public Function Okno() As String
        Dim m As Match = Regex.Match(Html, "openWin\('([^']+)'")
        Assert.True(m.Success, "no window opened on " & Url.ToString())
        Return m.Groups(1).Value
    End Function

    ''' <summary>The text of the element with the given ID.</summary>
    Public Function Tekst(ByVal id As String) As String
        ' Finds the first element whose id ends in _ plus the given ID and returns its text up to
        ' the next closing tag; when none matches it returns "".
        Dim m As Match = Regex.Match(Html, "id=""[^""]*_" & id & """[^>]*>(.*?)</", RegexOptions.Singleline)
        Return WebUtility.HtmlDecode(m.Groups(1).Value)
    End Function

    ''' <summary>Runs SQL on the register's database (for what no page does, such as closing an asset).</summary>
    Public Shared Function Sql(ByVal zapytanie As String) As String
        ' -N leaves out the column header, so a COUNT(*) query returns just the number once the
        ' trailing line break is trimmed.
        Dim p As Process = Process.Start(New ProcessStartInfo("mariadb", {"-N", "srtrw", "-e", zapytanie}) With {.RedirectStandardOutput = True})
        ' The output is read to its end before waiting for exit, so a full pipe cannot keep the
        ' process from finishing.
        Dim wynik As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return wynik.Trim()
    End Function
End Class
