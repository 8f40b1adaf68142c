' Stand-in for the maker's framework core (LORVAVEX.PROCNASA): global state, settings, users, SQL helper, background events, ServerZero client.
Imports System.Data.SqlClient
Imports System.IO

Namespace LORVAVEX.PROCNASA
    ''' <summary>Process-wide configuration and logged-in user.</summary>
    Public NotInheritable Class [GLOBAL]
        Public Shared Property CONFIG As BusinessLayer.CLS_Config99
        Public Shared Property gUsuario As Classes.CLS_USUARIO
    End Class
End Namespace

Namespace LORVAVEX.PROCNASA.BusinessLayer
    ''' <summary>Settings of the program: "name.config" in the given folder, Key=Value lines ('#' starts a comment line).</summary>
    Public Class CLS_Config99
        Private ReadOnly m_File As String
        Public Sub New(name As String, path As String)
            m_File = IO.Path.Combine(path, name & ".config")
        End Sub
        Public Property Server As String
        Public Property Username As String
        Public Property Password As String
        Public Property DbSystem As String
        Public Property DbPass As String
        Public Property DbEstuder As String
        Public Property ProjectName As String
        Public Property ProjectCode As String
        Public Property LicenseCode As String
        Public Property LicenseObjectId As String
        Public Property LicenseSerial As String
        Public Property SystemConnectionString As String
        Public Property PassConnectionString As String
        Public Property EstuderConnectionString As String
        Public Property CONN_STRING_SIST As String
        Public Property CONN_STRING_PASS As String
        Public Property CONN_STRING_BOOK As String
        Public Property CLAVE_SISTEMA As String

        ''' <summary>Loads the settings file and builds the System, Pass and Estuder connection strings from it.</summary>
        Public Sub Read()
            For Each line In File.ReadAllLines(m_File)
                Dim i = line.IndexOf("="c)
                If i <= 0 OrElse line.TrimStart().StartsWith("#") Then Continue For
                Dim p = Me.GetType().GetProperty(line.Substring(0, i).Trim(), Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
                If p Is Nothing Then Throw New InvalidDataException($"{m_File}: clave desconocida '{line.Substring(0, i).Trim()}'")
                p.SetValue(Me, line.Substring(i + 1).Trim())
            Next
            SystemConnectionString = Build(DbSystem)
            PassConnectionString = Build(DbPass)
            EstuderConnectionString = Build(DbEstuder)
        End Sub

        Private Function Build(db As String) As String
            If String.IsNullOrEmpty(Username) Then Return $"Persist Security Info=False; Integrated Security=True; Initial Catalog={db}; Server={Server}"
            Return $"server={Server};uid={Username};pwd={Password};database={db}"
        End Function
    End Class

    ''' <summary>Stand-in cipher for the licence service header: Base64 of the UTF-8 text.</summary>
    Public NotInheritable Class CLS_Encryption
        Public Shared Function Encrypt(plain As String) As String
            Return Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(If(plain, "")))
        End Function
    End Class

    ''' <summary>Plain stand-in for the ServerZero client (a server that commands other machines).</summary>
    Public Class CLS_ServerZeroClient
        Public Class Client_Info
            Public Property Id As String
            Public Property [Module] As String
            Public Property Name As String
            Public Property Description As String
        End Class
        Public Enum eRequestType
            GetProcessStatus
            StartProcess
            CancelProcess
            CloseProcess
        End Enum
        Public Class Request
            Public Property Id As String
            Public Property ResquestType As eRequestType
        End Class
        Public Class Response
            Public Sub New()
            End Sub
            Public Sub New(id As String)
                Me.Id = id
            End Sub
            Public Property Id As String
            Public Property OK As Boolean
            Public Property Description As String
            Public Property Data As String
            Public Property ResponseDate As DateTime
        End Class
        Public Class ConnectionStatus
            Public Property IsConnected As Boolean
        End Class

        Public Event OnServerZeroConnection(e As ConnectionStatus)
        Public Event OnResquest(sender As CLS_ServerZeroClient, e As Request)
        Private ReadOnly m_Info As Client_Info

        Public Sub New(info As Client_Info)
            m_Info = info
        End Sub

        ' No ServerZero runs here: a connection is always reported as failed.
        Public Sub Connect(ip As String, port As Integer, timeout As Integer)
            RaiseEvent OnServerZeroConnection(New ConnectionStatus With {.IsConnected = False})
        End Sub

        Public Sub SendResponse(r As Response)
        End Sub

        Public Sub Disconnect()
        End Sub
    End Class
End Namespace

Namespace LORVAVEX.PROCNASA.Classes
    ''' <summary>A user of the Pass database (table dbUSUARIOS).</summary>
    Public Class CLS_USUARIO
        Public Property Login As String
        Public Property Password As String
        Public Property Nombre As String
        Public Property GroupId As Integer
        Public Property Puesto As Integer

        Private Shared ReadOnly Property PassDb As String
            Get
                Return [GLOBAL].CONFIG.PassConnectionString
            End Get
        End Property

        ''' <summary>True when the login exists and the password matches exactly.</summary>
        Public Shared Function ExistUsuario_(login As String, password As String) As Boolean
            Dim u = GetUsuaurioByLogin_(login)
            Return u IsNot Nothing AndAlso String.Equals(u.Password, password, StringComparison.Ordinal)
        End Function

        ''' <summary>The user with that login, or Nothing.</summary>
        Public Shared Function GetUsuaurioByLogin_(login As String) As CLS_USUARIO
            Dim dt = DataAccess.SqlHelper.ExecuteDatatable("SELECT LOGIN, PASSWORD, NOMBRE, ID_GRUPO, PUESTO FROM dbUSUARIOS WHERE LOGIN = @LOGIN",
                                                           New Hashtable From {{"@LOGIN", login}}, PassDb, 0)
            If dt.Rows.Count = 0 Then Return Nothing
            Dim r = dt.Rows(0)
            Return New CLS_USUARIO With {.Login = r("LOGIN").ToString(), .Password = r("PASSWORD").ToString(), .Nombre = r("NOMBRE").ToString(),
                                         .GroupId = CInt(r("ID_GRUPO")), .Puesto = CInt(r("PUESTO"))}
        End Function

        ''' <summary>The users of a group: columns LOGIN, NOMBRE, ID_GRUPO, PUESTO, ordered by LOGIN.</summary>
        Public Shared Function GetUsuariosByGrupo_(groupId As Integer) As DataTable
            Return DataAccess.SqlHelper.ExecuteDatatable("SELECT LOGIN, NOMBRE, ID_GRUPO, PUESTO FROM dbUSUARIOS WHERE ID_GRUPO = @ID_GRUPO ORDER BY LOGIN",
                                                         New Hashtable From {{"@ID_GRUPO", groupId}}, PassDb, 0)
        End Function

        ''' <summary>Adds the user; False when the login is already taken.</summary>
        Public Shared Function InsertUsuario_(usuario As CLS_USUARIO) As Boolean
            If GetUsuaurioByLogin_(usuario.Login) IsNot Nothing Then Return False
            Return DataAccess.SqlHelper.ExecuteNonQuery("INSERT INTO dbUSUARIOS (LOGIN, PASSWORD, NOMBRE, ID_GRUPO, PUESTO) VALUES (@LOGIN, @PASSWORD, @NOMBRE, @ID_GRUPO, @PUESTO)",
                New Hashtable From {{"@LOGIN", usuario.Login}, {"@PASSWORD", usuario.Password}, {"@NOMBRE", If(usuario.Nombre, "")},
                                    {"@ID_GRUPO", usuario.GroupId}, {"@PUESTO", usuario.Puesto}}, PassDb, 0) = 1
        End Function
    End Class
End Namespace

Namespace LORVAVEX.PROCNASA.DataAccess
    ''' <summary>SQL Server calls through System.Data.SqlClient; Hashtable keys are parameter names ("@X").</summary>
    Public NotInheritable Class SqlHelper
        Private Shared Function Command(sql As String, params As Hashtable, cn As SqlConnection, timeout As Integer) As SqlCommand
            Dim cmd As New SqlCommand(sql, cn)
            If timeout > 0 Then cmd.CommandTimeout = timeout
            If params IsNot Nothing Then
                For Each k In params.Keys
                    cmd.Parameters.AddWithValue(CStr(k), If(params(k), DBNull.Value))
                Next
            End If
            cn.Open()
            Return cmd
        End Function

        Public Shared Function ExecuteDatatable(sql As String, connStr As String) As DataTable
            Return ExecuteDatatable(sql, Nothing, connStr, 0)
        End Function
        Public Shared Function ExecuteDatatable(sql As String, params As Hashtable, connStr As String, timeout As Integer) As DataTable
            Using cn As New SqlConnection(connStr), cmd = Command(sql, params, cn, timeout), da As New SqlDataAdapter(cmd)
                Dim dt As New DataTable
                da.Fill(dt)
                Return dt
            End Using
        End Function

        Public Shared Function ExecuteNonQuery(sql As String, connStr As String) As Integer
            Return ExecuteNonQuery(sql, Nothing, connStr, 0)
        End Function
        Public Shared Function ExecuteNonQuery(sql As String, params As Hashtable, connStr As String, timeout As Integer) As Integer
            Using cn As New SqlConnection(connStr), cmd = Command(sql, params, cn, timeout)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Shared Function ExecuteScalar(sql As String, connStr As String) As Object
            Return ExecuteScalar(sql, Nothing, connStr, 0)
        End Function
        Public Shared Function ExecuteScalar(sql As String, params As Hashtable, connStr As String, timeout As Integer) As Object
            Using cn As New SqlConnection(connStr), cmd = Command(sql, params, cn, timeout)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>True when a connection can be opened with that string.</summary>
        Public Shared Function VerifyDatabaseConnection(connStr As String) As Boolean
            Try
                Using cn As New SqlConnection(connStr)
                    cn.Open()
                    Return True
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace

Namespace LORVAVEX.PROCNASA.BackgroundTask
    Public Class CLS_BackgroundResponseInfo
        Public Property StepCustom As String
        Public Property StrValue As String
        Public Property MssgGral As String
    End Class

    Public Class CLS_BackgroundResponse
        Public Property Response As CLS_BackgroundResponseInfo
    End Class

    ''' <summary>
    ''' Raises GralCallBack for each fired step. When created on a UI thread the event runs there,
    ''' and FireEvent waits for the handler, so a handler's answer is in place when FireEvent returns.
    ''' </summary>
    Public Class CLS_BackgroundCallBack
        Public Event GralCallBack(sender As Object, e As CLS_BackgroundResponse)
        Private ReadOnly m_Context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current

        Public Sub FireEvent(info As CLS_BackgroundResponseInfo)
            Dim e As New CLS_BackgroundResponse With {.Response = info}
            If m_Context Is Nothing OrElse m_Context Is Threading.SynchronizationContext.Current Then
                RaiseEvent GralCallBack(Me, e)
            Else
                m_Context.Send(Sub() RaiseEvent GralCallBack(Me, e), Nothing)
            End If
        End Sub
    End Class
End Namespace
