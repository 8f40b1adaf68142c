' Stand-in for Oracle.ManagedDataAccess.Client (Oracle's data provider): it hands the ERP's calls on to the SQL Server stand-in.
' A connection logs in at HOST,PORT to the database named by SERVICE_NAME; a function call runs the T-SQL body kept in that
' database's table ERP_FUNCIONES under the function's name, with the input parameters bound by name.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Namespace Oracle.ManagedDataAccess.Client

    Public Enum OracleDbType
        [Decimal]
        Varchar2
        RefCursor
    End Enum

    Public Class OracleConnection
        Public Property ConnectionString As String
        Friend Sql As SqlConnection

        Public Sub New()
        End Sub

        Public Sub New(connStr As String)
            ConnectionString = connStr
        End Sub

        ' Reads one value of the connect descriptor or of the key=value list ("HOST = x" or "Password = y;").
        Private Function Part(key As String) As String
            Return Regex.Match(ConnectionString, "\b" & key & "\s*=\s*([^;)]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim()
        End Function

        Public Sub Open()
            Dim b As New SqlConnectionStringBuilder With {.DataSource = Part("HOST") & "," & Part("PORT"), .InitialCatalog = Part("SERVICE_NAME"),
                .UserID = Part("User Id"), .Password = Part("Password"), .Pooling = False}
            Dim timeout As String = Part("Connection Timeout")
            If timeout <> "" Then b.ConnectTimeout = CInt(timeout)
            Sql = New SqlConnection(b.ConnectionString)
            Sql.Open()
        End Sub

        Public Sub Close()
            If Sql IsNot Nothing Then Sql.Close()
        End Sub
    End Class

    Public Class OracleParameter
        Public Property ParameterName As String
        Public Property OracleDbType As OracleDbType
        Public Property Value As Object
        Public Property Direction As ParameterDirection = ParameterDirection.Input

        Public Sub New(name As String, type As OracleDbType)
            ParameterName = name
            OracleDbType = type
        End Sub
    End Class

    Public Class OracleParameterCollection
        Friend ReadOnly Items As New List(Of OracleParameter)

        Public Function Add(p As OracleParameter) As OracleParameter
            Items.Add(p)
            Return p
        End Function

        Public Function Add(name As String, type As OracleDbType) As OracleParameter
            Return Add(New OracleParameter(name, type))
        End Function
    End Class

    Public Class OracleCommand
        Public Property Connection As OracleConnection
        Public Property CommandText As String
        Public Property CommandType As CommandType
        Public Property BindByName As Boolean
        Public ReadOnly Property Parameters As New OracleParameterCollection
    End Class

    Public Class OracleDataAdapter
        Public Property MissingMappingAction As MissingMappingAction = MissingMappingAction.Passthrough
        Private ReadOnly Command As OracleCommand

        Public Sub New(cmd As OracleCommand)
            Command = cmd
        End Sub

        ' Runs the function's body and puts the rows of its result (the REF CURSOR) into the table named srcTable.
        Public Function Fill(ds As DataSet, srcTable As String) As Integer
            Dim cn As SqlConnection = Command.Connection.Sql
            Dim name As String = Command.CommandText.Trim().ToUpperInvariant()
            Dim find As New SqlCommand("SELECT CUERPO FROM ERP_FUNCIONES WHERE NOMBRE = @NOMBRE", cn)
            find.Parameters.AddWithValue("@NOMBRE", name)
            Dim body As Object = find.ExecuteScalar()
            If body Is Nothing OrElse IsDBNull(body) Then Throw New InvalidOperationException($"PLS-00201: identifier '{name}' must be declared")
            Dim run As New SqlCommand(CStr(body), cn)
            For Each p As OracleParameter In Command.Parameters.Items
                If p.Direction <> ParameterDirection.ReturnValue Then run.Parameters.AddWithValue("@" & p.ParameterName.Trim(), If(p.Value, DBNull.Value))
            Next
            Return New SqlDataAdapter(run) With {.MissingMappingAction = MissingMappingAction}.Fill(ds, srcTable)
        End Function
    End Class

End Namespace
