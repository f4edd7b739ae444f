' Builds a printout from the DO query parameter, which picks both an XSL template name and the
' stored procedure that fills a DataSet. With SHOWDATA=1 the raw DataSet XML is returned instead.
' Otherwise the XML is transformed by the template straight into the response, sent with an Excel
' content type when CTYPE=excel. An unknown DO produces a script that alerts and closes the
' window.
Option Strict Off
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class pelroren_form_details_prn
    Inherits TELRIVEL.BasePage

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Dim _uid As Integer
    Dim _wid As Integer


    Dim opened As Boolean = False
    Dim hasnum As Boolean = False


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call WezDane()

    End Sub

    Private Sub WezDane()

        Dim sTransformFile As String
        Dim ds As DataSet

        Dim sDo As String = TELRIVEL.FunkcjeWeb.WezStr(TELRIVEL.FunkcjeWeb.WezParam("DO", False, 0), "", 0)

        Select Case sDo
            Case "prn_close"
                sTransformFile = "likwidacja"
            Case "prn_dzial"
                sTransformFile = "dzial"
            Case "prn_lokal"
                sTransformFile = "lokal"
            Case "prn_inwent"
                sTransformFile = "inwentarz"
            Case "prn_przyjmij"
                sTransformFile = "przyjecie"
        End Select
        ' sTransformFile is assigned only inside the Select above, so any unlisted DO leaves it
        ' Nothing, which VB string comparison treats as equal to String.Empty.
        If sTransformFile = String.Empty Then
            'błędny przełącznik. pokaż komunikat o błędzie
            Dim str As String
            str = ""
            str = str & "<SCRIPT>" & vbCrLf
            str = str & "<!--" & vbCrLf
            str = str & "alert('Niepoprawny przełącznik!');" & vbCrLf
            str = str & "window.close();" & vbCrLf
            str = str & "//-->" & vbCrLf
            str = str & "</SCRIPT>" & vbCrLf
            Controls.Add(New LiteralControl(str))
            Exit Sub
        End If

        ' The template is resolved relative to the page; for example, DO=prn_lokal maps to
        ' ./templates/lokal.xsl.
        sTransformFile = Server.MapPath("./templates/" & sTransformFile & ".xsl")

        Dim oData As New TELRIVEL.SqlData
        Select Case sDo
            Case "prn_inwent"
                Dim sTyp As String = TELRIVEL.FunkcjeWeb.WezStr(TELRIVEL.FunkcjeWeb.WezParam("TYP", False, 0), "", 0)
                Dim iLok As Integer = TELRIVEL.FunkcjeWeb.WezInt(TELRIVEL.FunkcjeWeb.WezParam("LOK", False, 0), 0)
                Dim iDzi As Integer = TELRIVEL.FunkcjeWeb.WezInt(TELRIVEL.FunkcjeWeb.WezParam("DZI", False, 0), 0)


                oData.CreateDataAdapter("ws_srtrw_search_inwent")
                oData.AddParamToAdapter("@typ", sTyp, SqlDbType.Char, 1)
                oData.AddParamToAdapter("@ID_lokalu", iLok, SqlDbType.Int)
                ' A missing DZI becomes 0 and is sent as a real value; only a negative DZI, such
                ' as -1, is sent as DBNull.
                oData.AddParamToAdapter("@ID_dzialu", IIf(iDzi >= 0, iDzi, System.DBNull.Value), SqlDbType.Int)
                oData.FillDataSet(ds)
            ' These four printouts share one procedure and differ only by template; a missing OID
            ' is sent as 0.
            Case "prn_przyjmij", "prn_close", "prn_dzial", "prn_lokal"

                Dim ID_sr As Integer = TELRIVEL.FunkcjeWeb.WezInt(TELRIVEL.FunkcjeWeb.WezParam("ID", False, 0), 0)
                Dim ID_op As Integer = TELRIVEL.FunkcjeWeb.WezInt(TELRIVEL.FunkcjeWeb.WezParam("OID", False, 0), 0)

                oData.CreateDataAdapter("ws_srtrw_info_details")
                oData.AddParamToAdapter("@ID_sr", ID_sr, SqlDbType.Int)
                oData.AddParamToAdapter("@ID_oper", ID_op, SqlDbType.Int)
                oData.FillDataSet(ds)
        End Select
        oData.Dispose() : oData = Nothing

        ' Response.End stops the page here, so the XSL transform below does not run when the data
        ' alone is requested.
        If TELRIVEL.FunkcjeWeb.WezParam("SHOWDATA", False, 0).ToLower = "1" Then
            Response.ContentType = "text/xml"
            Response.Clear()
            Response.Write(ds.GetXml)
            Response.End()
        End If

        Dim sContentType As String
        sContentType = TELRIVEL.FunkcjeWeb.WezStr(TELRIVEL.FunkcjeWeb.WezParam("CTYPE", False, 0), "", 0)
        ' Only the exact value "excel" changes the content type; any other value keeps the
        ' default.
        If sContentType = "excel" Then Response.ContentType = "application/vnd.ms-excel"

        Try
            Dim xmldoc As New System.Xml.XmlDocument
            ' An XML declaration naming Windows-1250 is placed before the DataSet's XML before it
            ' is loaded.
            xmldoc.LoadXml("<?xml version='1.0' encoding='Windows-1250'?>" & vbCrLf & ds.GetXml)

            Dim xslt As New System.Xml.Xsl.XslTransform
            xslt.Load(sTransformFile)
            ' Clearing first drops anything already buffered, so only the transform output reaches
            ' the client.
            Response.Clear()
            xslt.Transform(xmldoc, Nothing, Response.OutputStream, Nothing)
        Catch ex As Exception
            ' A failure in loading or transforming is reported as text in the response, not as an
            ' error page.
            Response.Write("Wystąpił błąd: " & ex.Message)
        End Try

    End Sub

End Class
