Option Strict Off
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports TELRIVEL

<System.Web.Services.WebService(Namespace:="http://tempuri.org//ws")> Public Class ws
    Inherits System.Web.Services.WebService

#Region " Web Services Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Web Services Designer.
        InitializeComponent()

        'Add your own initialization code after the InitializeComponent() call

    End Sub

    'Required by the Web Services Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    'Required by the Web Services Designer
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

  ''' <summary>
  ''' Each method passes its own name, which is the function's return variable, to FillDataSet, so
  ''' whatever that call leaves there is what the service returns.
  ''' </summary>
  <WebMethod()> Public Function WezDzialy() As DataSet
    Dim MySQL As New SqlData
    MySQL.CreateDataAdapter("ws_firma_struct_dzial_listuj")
    MySQL.FillDataSet(WezDzialy)
    MySQL.Dispose()
    MySQL = Nothing
  End Function

  <WebMethod()> Public Function WezLokale() As DataSet
    Dim MySQL As New SqlData
    MySQL.CreateDataAdapter("ws_firma_struct_lokal_listuj")
    MySQL.FillDataSet(WezLokale)
    MySQL.Dispose()
    MySQL = Nothing
  End Function

  <WebMethod()> Public Function InwWezLokale() As DataSet
    Dim MySQL As New SqlData
    MySQL.CreateDataAdapter("ws_firma_struct_lokal_listuj_countinw")
    MySQL.FillDataSet(InwWezLokale)
    MySQL.Dispose()
    MySQL = Nothing
  End Function

  ''' <summary>
  ''' The stored procedure gets typ as a one-character Char and drz_lokalu as a VarChar of up to 250
  ''' characters; these sizes are fixed here, whatever the caller sends.
  ''' </summary>
  <WebMethod()> Public Function Inw_WezListe(ByVal typ As String, ByVal drz_lokalu As String) As DataSet
    Dim MySQL As New SqlData
    MySQL.CreateDataAdapter("ws_srtrw_search_inwent")
    MySQL.AddParamToAdapter("@typ", typ, SqlDbType.Char, 1)
    MySQL.AddParamToAdapter("@drz_lokalu", drz_lokalu, SqlDbType.VarChar, 250)
    MySQL.FillDataSet(Inw_WezListe)
    MySQL.Dispose()
    MySQL = Nothing
  End Function

  ''' <summary>
  ''' ID_sr is an Integer, so a request with a non-numeric value fails in the web service layer
  ''' before this method runs.
  ''' </summary>
  <WebMethod()> Public Function Inw_WezItem(ByVal ID_sr As Integer) As DataSet
    Dim MySQL As New SqlData
    MySQL.CreateDataAdapter("ws_srtrw_info_details")
    MySQL.AddParamToAdapter("@ID_sr", ID_sr, SqlDbType.Int)
    MySQL.FillDataSet(Inw_WezItem)
    MySQL.Dispose()
    MySQL = Nothing
  End Function
End Class
