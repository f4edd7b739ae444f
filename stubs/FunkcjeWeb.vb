' Stand-in for the module FunkcjeWeb of the portal's framework library TELRIVEL (not available):
' reading request parameters and turning loose values (Nothing, DBNull, text) into typed ones.
Imports System.Globalization
Imports System.Web

Namespace TELRIVEL

    Public Module FunkcjeWeb

        ''' <summary>The request parameter (query string, or form when fromForm), "" when absent.</summary>
        Public Function WezParam(ByVal name As String, Optional ByVal fromForm As Boolean = False, Optional ByVal maxLen As Integer = 0) As String
            Dim req As HttpRequest = HttpContext.Current.Request
            Return WezStr(If(fromForm, req.Form(name), req.QueryString(name)), "", maxLen)
        End Function

        Private Function Liczba(ByVal value As Object, ByRef d As Decimal) As Boolean
            If value Is Nothing OrElse IsDBNull(value) Then Return False
            If TypeOf value Is String Then
                Return Decimal.TryParse(CStr(value).Trim().Replace(",", "."), NumberStyles.Number, CultureInfo.InvariantCulture, d)
            End If
            Try
                d = Convert.ToDecimal(value, CultureInfo.InvariantCulture)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function WezInt(ByVal value As Object, Optional ByVal def As Integer = 0) As Integer
            Dim d As Decimal
            If Not Liczba(value, d) OrElse d <> Decimal.Truncate(d) OrElse d > Integer.MaxValue OrElse d < Integer.MinValue Then Return def
            Return CInt(d)
        End Function

        Public Function WezDec(ByVal value As Object, Optional ByVal def As Decimal = 0D) As Decimal
            Dim d As Decimal
            If Not Liczba(value, d) Then Return def
            Return d
        End Function

        Public Function WezBool(ByVal value As Object, Optional ByVal def As Boolean = False) As Boolean
            Dim d As Decimal
            If TypeOf value Is Boolean Then Return CBool(value)
            If Liczba(value, d) Then Return d <> 0
            Select Case WezStr(value).Trim().ToLower()
                Case "true", "on" : Return True
                Case "false", "off" : Return False
            End Select
            Return def
        End Function

        ''' <summary>The value as text (a date as yyyy-MM-dd), def for Nothing or DBNull; maxLen 0 is no limit.</summary>
        Public Function WezStr(ByVal value As Object, Optional ByVal def As String = "", Optional ByVal maxLen As Integer = 0) As String
            Dim s As String
            If value Is Nothing OrElse IsDBNull(value) Then
                s = def
            ElseIf TypeOf value Is Date Then
                s = CDate(value).ToString(If(CDate(value).TimeOfDay.Ticks = 0, "yyyy-MM-dd", "yyyy-MM-dd HH:mm"), CultureInfo.InvariantCulture)
            Else
                s = Convert.ToString(value, CultureInfo.InvariantCulture)
            End If
            If maxLen > 0 AndAlso s.Length > maxLen Then s = s.Substring(0, maxLen)
            Return s
        End Function

        Public Function WezStrCapitalized(ByVal value As Object, Optional ByVal def As String = "", Optional ByVal maxLen As Integer = 0) As String
            Dim s As String = WezStr(value, def, maxLen).Trim()
            If s.Length = 0 Then Return s
            Return Char.ToUpper(s(0)) & s.Substring(1)
        End Function

        ''' <summary>DBNull for an empty value, otherwise its text.</summary>
        Public Function WezStrDBNull(ByVal value As Object) As Object
            Dim s As String = WezStr(value)
            If s = String.Empty Then Return DBNull.Value
            Return s
        End Function

        ''' <summary>The text read in the given format; when it does not parse, err is True and def is read instead.</summary>
        Public Function WezDate(ByVal text As String, Optional ByRef err As Boolean = False, Optional ByVal def As String = "1900-01-01", Optional ByVal format As String = "yyyy-MM-dd") As Date
            Dim d As Date
            err = Not Date.TryParseExact(WezStr(text).Trim(), format, CultureInfo.InvariantCulture, DateTimeStyles.None, d)
            If err Then d = Date.ParseExact(def, format, CultureInfo.InvariantCulture)
            Return d
        End Function

        ''' <summary>This page's address without the listed (comma-separated) query parameters;
        ''' when ready, it ends in "?" or "&amp;" for one more parameter.</summary>
        Public Function WezUrl(ByVal names As String, ByVal ready As Boolean) As String
            Dim req As HttpRequest = HttpContext.Current.Request
            Dim pomin As New List(Of String)(names.ToLower().Split(","c))
            Dim czesci As New List(Of String)
            For Each klucz As String In req.QueryString.AllKeys
                If klucz IsNot Nothing AndAlso Not pomin.Contains(klucz.ToLower()) Then
                    For Each wartosc As String In req.QueryString.GetValues(klucz)
                        czesci.Add(HttpUtility.UrlEncode(klucz) & "=" & HttpUtility.UrlEncode(wartosc))
                    Next
                End If
            Next
            Dim url As String = req.Path
            If czesci.Count > 0 Then url &= "?" & String.Join("&", czesci.ToArray())
            If ready Then url &= If(czesci.Count > 0, "&", "?")
            Return url
        End Function

        Public Function PowtorzZnak(ByVal n As Integer, ByVal s As String) As String
            Dim sb As New System.Text.StringBuilder
            For i As Integer = 1 To n
                sb.Append(s)
            Next
            Return sb.ToString()
        End Function

    End Module

End Namespace
