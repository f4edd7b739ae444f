' Runs the search on every request and streams the result as HTML or as an Excel download. Each
' request parameter becomes one parameter of ws_srtrw_search, and DBNull stands for "no filter".
' The resulting DataSet is serialized to XML and transformed by an XSLT template chosen by the
' "output" parameter. Any failure from building the XML onward writes an error message instead of
' the result.
Imports TELRIVEL

Public Class pelroren_form_search_query
    Inherits BasePage
    Private _uid, _wid As Integer

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents mainHolder As System.Web.UI.WebControls.PlaceHolder

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Szukaj()
    End Sub

    Private Sub Szukaj()
        Dim sql As New SqlData
        sql.CreateDataAdapter("ws_srtrw_search")
        sql.AddParamToAdapter("@typ", WezStrDBNull(WezParam("RO")), SqlDbType.Char, 1)
        ' Only values that WezInt reads as positive pass through, and the raw string is sent
        ' rather than the parsed number. For example, KA "12" sends "12", while "0" sends DBNull.
        sql.AddParamToAdapter("@ID_kateg", IIf(WezInt(WezParam("KA")) > 0, WezParam("KA"), DBNull.Value), SqlDbType.Int)
        sql.AddParamToAdapter("@numer", IIf(WezInt(WezParam("NU")) > 0, WezParam("NU"), DBNull.Value), SqlDbType.Int)
        If WezStr(WezParam("NA"), "") <> String.Empty Then
            ' Turns user "*" wildcards into SQL "%", so "lap*" is sent as "lap%".
            sql.AddParamToAdapter("@nazwa", WezStr(WezParam("NA")).Replace("*", "%"), SqlDbType.VarChar, 300)
        Else
            sql.AddParamToAdapter("@nazwa", DBNull.Value, SqlDbType.VarChar, 300)
        End If
        Dim drz As String
        If WezStr(WezParam("DZ")) <> String.Empty Then
            drz = WezStr(WezParam("DZ"))
            ' With DA set, a trailing "%" is appended to the department path, so a pattern match
            ' on it can also take in the nodes under that department.
            If WezBool(WezParam("DA")) Then drz &= "%"
            sql.AddParamToAdapter("@drz_dzialu", drz, SqlDbType.VarChar, 250)
        Else
            sql.AddParamToAdapter("@drz_dzialu", DBNull.Value, SqlDbType.VarChar, 250)
        End If

        If WezStr(WezParam("LO")) <> String.Empty Then
            drz = WezStr(WezParam("LO"))
            ' Does the same for locations, controlled by LO and LA.
            If WezBool(WezParam("LA")) Then drz &= "%"
            sql.AddParamToAdapter("@drz_lokalu", drz, SqlDbType.VarChar, 250)
        Else
            sql.AddParamToAdapter("@drz_lokalu", DBNull.Value, SqlDbType.VarChar, 250)
        End If

        sql.AddParamToAdapter("@typ_oper", WezStrDBNull(WezParam("OP")), SqlDbType.VarChar, 20)
        Dim data_os, data_oe As Date
        Dim is_null_os, is_null_oe As Boolean
        ' Dates must be in yyyy-MM-dd form. When the is_null flag is set, the parsed value is
        ' ignored and DBNull is sent.
        data_os = WezDate(WezStr(WezParam("OS")), is_null_os, "1900-01-01", "yyyy-MM-dd")
        data_oe = WezDate(WezStr(WezParam("OE")), is_null_oe, "1900-01-01", "yyyy-MM-dd")
        If Not is_null_os Then
            sql.AddParamToAdapter("@data_oper_min", data_os, SqlDbType.DateTime)
        Else
            sql.AddParamToAdapter("@data_oper_min", DBNull.Value, SqlDbType.DateTime)
        End If
        If Not is_null_oe Then
            sql.AddParamToAdapter("@data_oper_max", data_oe, SqlDbType.DateTime)
        Else
            sql.AddParamToAdapter("@data_oper_max", DBNull.Value, SqlDbType.DateTime)
        End If

        Dim stan As Integer = WezInt(WezParam("ST"))
        ' Only 0 and 1 filter on the bit, and any other integer leaves the state unfiltered.
        If stan = 0 Or stan = 1 Then
            sql.AddParamToAdapter("@opened", stan, SqlDbType.Bit)
        Else
            sql.AddParamToAdapter("@opened", DBNull.Value, SqlDbType.Bit)
        End If

        Dim dst As System.Data.DataSet
        sql.FillDataSet(dst)

        sql.Dispose()
        sql = Nothing

        Dim dataname, filename, contenttype As String
        dataname = ""

        Dim output As String = WezStr(WezParam("output")).ToLower
        If output = "xls" Then
            filename = "szukaj_xls"
            contenttype = "application/vnd.ms-excel"
            ' The name has no zero padding: at 9:05 the last parts are "_9_5".
            dataname = "srodki_" & System.DateTime.Now.Year & "_" & System.DateTime.Now.Month & "_" & System.DateTime.Now.Day & "_" & System.DateTime.Now.Hour & "_" & System.DateTime.Now.Minute & ".xls"
        Else
            filename = "szukaj_html"
            contenttype = "text/html"
        End If
        ' Templates are resolved relative to this page's directory on disk.
        filename = Me.Server.MapPath("./templates/" & filename & ".xsl")

        Me.Response.Clear()

        Try
            Dim xmldoc As New System.Xml.XmlDocument
            ' Prepends a declaration naming Windows-1250 to the DataSet's XML before parsing it.
            xmldoc.LoadXml("<?xml version='1.0' encoding='Windows-1250'?>" & vbCrLf & dst.GetXml())

            Dim xslTrans As New System.Xml.Xsl.XslTransform
            xslTrans.Load(filename)


            ' The response is cleared again just before output, and a Content-Disposition header
            ' is added only for the Excel case, because only that branch sets dataname.
            Me.Response.Clear()
            Me.Response.ContentType = contenttype
            If dataname <> String.Empty Then
                Me.Response.AddHeader("Content-Disposition", "attachment; filename=" & dataname)
            End If

            xslTrans.Transform(xmldoc, Nothing, Me.Response.OutputStream, Nothing)

        Catch exc As Exception
            Me.Response.Write("Wystąpił błąd: " & exc.Message)
        End Try
    End Sub

End Class
