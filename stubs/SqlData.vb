' Stand-in for the class SqlData of the portal's framework library TELRIVEL (not available):
' runs the program's stored procedures on MariaDB through MySqlConnector. The connection string
' is the web.config connection string "TELRIVEL". Procedure parameters that the caller did not
' add go as NULL; a ReturnValue parameter is the procedure's OUT parameter of the same name.
' What a page leaves open is closed when the page unloads (BasePage).
Imports System.Configuration
Imports System.Data.Common
Imports MySqlConnector

Namespace TELRIVEL

    Public Class SqlData
        Implements IDisposable

        Private Shared ReadOnly parametry As New Dictionary(Of String, List(Of MySqlParameter))(StringComparer.OrdinalIgnoreCase)

        Private ReadOnly conn As MySqlConnection
        Private tran As MySqlTransaction
        Private adapter As MySqlDataAdapter

        Public SQLComm As MySqlCommand
        Public SQLDReader As MySqlDataReader

        Public Sub New()
            conn = New MySqlConnection(ConfigurationManager.ConnectionStrings("TELRIVEL").ConnectionString)
            If System.Web.HttpContext.Current IsNot Nothing Then Otwarte.Add(Me)
        End Sub

        ''' <summary>The SqlData objects made during this request.</summary>
        Friend Shared ReadOnly Property Otwarte() As List(Of SqlData)
            Get
                Dim items As IDictionary = System.Web.HttpContext.Current.Items
                If items("TELRIVEL.SqlData") Is Nothing Then items("TELRIVEL.SqlData") = New List(Of SqlData)
                Return CType(items("TELRIVEL.SqlData"), List(Of SqlData))
            End Get
        End Property

        Private Sub Otworz()
            If conn.State <> ConnectionState.Open Then conn.Open()
        End Sub

        Public Sub CreateCommand(ByVal procedure As String)
            CloseDataReader()
            SQLComm = New MySqlCommand(procedure, conn, tran)
            SQLComm.CommandType = CommandType.StoredProcedure
        End Sub

        Public Sub CreateDataAdapter(ByVal procedure As String)
            CreateCommand(procedure)
            adapter = New MySqlDataAdapter(SQLComm)
        End Sub

        Public Sub AddParamToCommand(ByVal name As String, ByVal value As Object, ByVal type As SqlDbType, Optional ByVal size As Integer = 0, Optional ByVal direction As ParameterDirection = ParameterDirection.Input)
            If direction = ParameterDirection.ReturnValue Then direction = ParameterDirection.Output
            If size > 0 AndAlso TypeOf value Is String AndAlso CStr(value).Length > size Then value = CStr(value).Substring(0, size)
            Dim p As New MySqlParameter(name, If(value, DBNull.Value))
            p.Direction = direction
            SQLComm.Parameters.Add(p)
        End Sub

        Public Sub AddParamToAdapter(ByVal name As String, ByVal value As Object, Optional ByVal type As SqlDbType = SqlDbType.VarChar, Optional ByVal size As Integer = 0)
            AddParamToCommand(name, value, type, size)
        End Sub

        ''' <summary>Opens the connection and adds NULL for each parameter of the procedure that the caller left out.</summary>
        Private Sub Przygotuj()
            Otworz()
            Dim lista As List(Of MySqlParameter) = Nothing
            SyncLock parametry
                If Not parametry.TryGetValue(SQLComm.CommandText, lista) Then
                    Dim cmd As New MySqlCommand(SQLComm.CommandText, conn, tran)
                    cmd.CommandType = CommandType.StoredProcedure
                    MySqlCommandBuilder.DeriveParameters(cmd)
                    lista = New List(Of MySqlParameter)
                    For Each p As MySqlParameter In cmd.Parameters
                        lista.Add(p)
                    Next
                    parametry(SQLComm.CommandText) = lista
                End If
            End SyncLock
            For Each p As MySqlParameter In lista
                If p.Direction <> ParameterDirection.ReturnValue AndAlso Not SQLComm.Parameters.Contains(p.ParameterName) Then
                    SQLComm.Parameters.Add(New MySqlParameter(p.ParameterName, DBNull.Value) With {.Direction = p.Direction})
                End If
            Next
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Przygotuj()
            Return SQLComm.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Przygotuj()
            Return SQLComm.ExecuteScalar()
        End Function

        Public Function ExecuteDataReader() As MySqlDataReader
            Przygotuj()
            SQLDReader = SQLComm.ExecuteReader()
            Return SQLDReader
        End Function

        Public Sub ExecuteDataReaderGlobal()
            ExecuteDataReader()
        End Sub

        Public Sub FillDataSet(ByRef ds As DataSet)
            If ds Is Nothing Then ds = New DataSet
            Przygotuj()
            adapter.Fill(ds)
        End Sub

        Public Sub BeginTran()
            Otworz()
            tran = conn.BeginTransaction()
        End Sub

        Public Sub CommitTran()
            CloseDataReader()
            tran.Commit()
            tran = Nothing
        End Sub

        Public Sub RollbackTran()
            CloseDataReader()
            tran.Rollback()
            tran = Nothing
        End Sub

        Public Sub CloseDataReader()
            If SQLDReader IsNot Nothing Then SQLDReader.Close()
            SQLDReader = Nothing
        End Sub

        Public Sub CloseConnection()
            CloseDataReader()
            conn.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseConnection()
            conn.Dispose()
        End Sub

    End Class

End Namespace
