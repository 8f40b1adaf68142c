' Runs one named option from a space-separated argument string and returns a pipe-delimited
' outcome wrapped as a response object. ExecuteOption calls Login first, which prepares the shared
' [GLOBAL].CONFIG, checks the database connection, validates the user and stores the option key
' and any extra arguments on the instance. The selected option's text result, or any error
' message, is then passed through GetResponseFromString, which turns it into a ten-column DataSet
' serialized as XML. VerifySelectProject fills the same shared configuration from a project record
' and rebuilds its connection strings.
Imports System.IO
Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.Classes
Imports WeldaTor.BusinessLayer
Imports Oracle.ManagedDataAccess.Client
Imports LORVAVEX.MINETRA.CoreFoundation
Namespace BusinessLayer
Public Class CLS_Execute
    ''' <summary>
    ''' Set by Login from the third argument token; ExecuteOption's Select Case reads it.
    ''' </summary>
    Public Property OptionKey As String
    ''' <summary>
    ''' Only assigned when there are four or more tokens, so it stays Nothing, or keeps a list from
    ''' an earlier call on this instance, when fewer are given.
    ''' </summary>
    Public Property ParameterList As List(Of String)
    ''' <summary>
    ''' Holds the last response built, which ExecuteOption returns on both success and failure.
    ''' </summary>
    Private ResponseSZ As New LORVAVEX.PROCNASA.BusinessLayer.CLS_ServerZeroClient.Response
    ''' <summary>
    ''' Written as the first pipe field of the error response built in ExecuteOption.
    ''' </summary>
    Private IDbitacora As String = "1"
    ''' <summary>
    ''' Returns an empty string on success and a message otherwise; ExecuteOption treats any
    ''' non-empty result as failure. Token 0 and token 1 are checked together against the user
    ''' store, token 2 is the option key and tokens 3 onward are the extra parameters.
    ''' </summary>
    Public Function Login(ByVal Parameters As String(), ByVal Path As String) As String
        Try
            ' The shared configuration is loaded only once; later calls reuse it while
            ' SystemConnectionString stays non-empty.
            If [GLOBAL].CONFIG Is Nothing OrElse String.IsNullOrEmpty([GLOBAL].CONFIG.SystemConnectionString) Then
                [GLOBAL].CONFIG = New LORVAVEX.PROCNASA.BusinessLayer.CLS_Config99("Lorvavex", Path)
                [GLOBAL].CONFIG.Read()
                [GLOBAL].CONFIG.CONN_STRING_SIST = [GLOBAL].CONFIG.EstuderConnectionString
                [GLOBAL].CONFIG.CONN_STRING_PASS = [GLOBAL].CONFIG.PassConnectionString
                [GLOBAL].CONFIG.CONN_STRING_BOOK = [GLOBAL].CONFIG.SystemConnectionString
                [GLOBAL].CONFIG.CLAVE_SISTEMA = "Guardata"

            End If

            If Not SqlHelper.VerifyDatabaseConnection([GLOBAL].CONFIG.SystemConnectionString) Then
                Return String.Format("No fue posible conectarse con los datos de conexion: {0}", [GLOBAL].CONFIG.ProjectName)
            End If
            ' Splitting an empty args string yields a single empty token, so that case ends here
            ' with the missing user data message.
            If Parameters.Length > 1 Then
                If CLS_USUARIO.ExistUsuario_(Parameters(0), Parameters(1)) Then
                    [GLOBAL].gUsuario = CLS_USUARIO.GetUsuaurioByLogin_(Parameters(0))
                Else
                    Return "El usuario especificado no existe, favor de verificar los datos."
                End If
            Else
                Return "No se establecieron los datos de usuario"
            End If
            If Parameters.Length > 2 Then
                OptionKey = Parameters(2)
                If Parameters.Length > 3 Then
                    ParameterList = New List(Of String)
                    ' With tokens "a b GLAB x y", ParameterList becomes x, y.
                    For i = 3 To Parameters.Length - 1
                        ParameterList.Add(Parameters(i))
                    Next
                End If
            Else
                Return "No se ha especificado la opción a ejecutar"
            End If

            Return String.Empty

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Exceptions never leave this method; every error, including a failed Login, becomes a
    ''' response whose second field is "False".
    ''' </summary>
    Public Function ExecuteOption(Optional ByVal Id As String = "", Optional ByVal args As String = "", Optional ByVal path As String = "") As Object
        Try
            Dim parametros As String() = args.Split(New Char() {" "c})
            Dim ResultLogin As String = Login(parametros, path)
            If Not String.IsNullOrEmpty(ResultLogin) Then Throw New Exception(ResultLogin)

            Select Case OptionKey
                Case "GLAB"
                    ' Both the start and end dates are the day five days before today, formatted
                    ' as year plus two-digit month and day, so month 3 and day 7 give "...0307".
                    Dim Fha As Date = Today.AddDays(-5)
                    Dim strFecha As String = $"{Fha.Year}{Fha.Month.ToString("0#")}{Fha.Day.ToString("0#")}"
                    Dim gl As New CLS_gImportMulti With {
                        .FHAINI = strFecha,
                        .FHAFIN = strFecha,
                        .MultiEmpresa = 1
                    }
                    gl.Start()
                    ' Line breaks are removed so the pipe-split fields carry no CR or LF
                    ' characters.
                    Dim strL As String = gl.strResult.Replace(vbCrLf, "").Replace(vbLf, "").Replace(vbCr, "")
                    ResponseSZ = GetResponseFromString(strL)
                Case Else
                    Throw New Exception(($"La opción especificada [{OptionKey}] no existe"))
            End Select

            Return ResponseSZ

        Catch ex As Exception
            ' The format yields nine pipes, so ten fields: the log id, "False", the message and
            ' seven empty fields, enough to pass the ten-field check.
            ResponseSZ = GetResponseFromString(String.Format("{0}|{1}|{2}|||||||", IDbitacora, "False", ex.Message))

            Return ResponseSZ
        End Try
    End Function

    ''' <summary>
    ''' Inputs with fewer than ten pipe fields return a Response with only default values; fields
    ''' past the tenth are ignored.
    ''' </summary>
    Private Function GetResponseFromString(ByVal _result As String) As LORVAVEX.PROCNASA.BusinessLayer.CLS_ServerZeroClient.Response
        Dim Res As New LORVAVEX.PROCNASA.BusinessLayer.CLS_ServerZeroClient.Response
        Try
            Dim Resul As String() = _result.Split("|"c)
            If Resul.Length >= 10 Then
                ' The comparison is case-sensitive, so only the exact text "true" sets OK; the
                ' error path's "False" leaves it false.
                Res.OK = Resul(1) = "true"
                Res.Description = Resul(2)
                ' Builds one row whose columns Campo1 to Campo10 receive fields 0 to 9 in order,
                ' then serializes it inside a DataSet named "Result".
                Dim dt As New DataTable("Response")
                For i = 1 To 10
                    dt.Columns.Add($"Campo{i.ToString()}", GetType(System.String))
                Next
                Dim dr As DataRow = dt.NewRow()
                For i = 0 To 9
                    dr(i) = Resul(i)
                Next
                dt.Rows.Add(dr)
                Dim ds As New DataSet("Result")
                ds.Tables.Add(dt)
                Res.Data = ds.GetXml()
            End If

            Return Res

        Catch ex As Exception
            ' Rethrowing keeps only the message, dropping the original exception type and stack.
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Sub VerifySelectProject(ByVal idProject As String)
        ' Empty ids and ids of zero or less leave the configuration unchanged; a non-numeric id
        ' makes Convert.ToInt32 throw.
        If Not String.IsNullOrEmpty(idProject) AndAlso Convert.ToInt32(idProject) > 0 Then
            Dim prjnn As New CHK_Net.BusinessLayer.CLS_Project
            Dim ws As CHK_Net.EntityObjects.CLS_ProjectInfo
            ws = prjnn.GetProjectFromSys(Convert.ToInt32(idProject))
            ' When the local lookup finds nothing, the project is fetched from the license service
            ' and copied into a local project record with a zero serial id and an empty license
            ' serial.
            If ws Is Nothing Then
                Using Srv As New MinetraLicenseService.Service
                    Srv.AuthSoapHdValue = New MinetraLicenseService.AuthSoapHd
                    ' Both credentials are encrypted before being placed in the SOAP header.
                    Srv.AuthSoapHdValue.UserName = LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.Encrypt("serviceuser")
                    Srv.AuthSoapHdValue.Password = LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.Encrypt("<SERVICE_PASSWORD>")
                    Dim GetProjectInfo As MinetraLicenseService.CLS_ProjectInfo = Srv.GetProject(Convert.ToInt32(idProject))
                    If GetProjectInfo Is Nothing Then
                        Throw New Exception($"No fue posible encontrar al proyecto [{idProject}] especificado en el Projects.sys")
                    End If
                    ws = New CHK_Net.EntityObjects.CLS_ProjectInfo
                    ws.EstuderDatabase = GetProjectInfo.EstuderDatabsase
                    ws.PasswordDatabase = GetProjectInfo.PasswordDatabase
                    ws.EbookDatabase = GetProjectInfo.EbookDatabase
                    ws.PasswordPassword = GetProjectInfo.PasswordPassword
                    ws.ConfigurationName = GetProjectInfo.ConfigurationName
                    ws.PasswordServer = GetProjectInfo.PasswordServer
                    ws.PasswordUser = GetProjectInfo.PasswordUser
                    ws.IdSerial = 0
                    ws.Id = GetProjectInfo.Id
                    ws.LicenseObjectId = GetProjectInfo.LicenseObjectId
                    ws.LicenseSerial = String.Empty
                End Using
            End If

            [GLOBAL].CONFIG.DbEstuder = ws.EstuderDatabase
            [GLOBAL].CONFIG.DbPass = ws.PasswordDatabase
            [GLOBAL].CONFIG.DbSystem = ws.EbookDatabase
            [GLOBAL].CONFIG.Password = ws.PasswordPassword
            [GLOBAL].CONFIG.ProjectName = ws.ConfigurationName
            [GLOBAL].CONFIG.Server = ws.PasswordServer
            [GLOBAL].CONFIG.Username = ws.PasswordUser
            [GLOBAL].CONFIG.LicenseCode = ws.IdSerial.ToString()
            [GLOBAL].CONFIG.ProjectCode = ws.Id.ToString()
            [GLOBAL].CONFIG.LicenseObjectId = ws.LicenseObjectId
            [GLOBAL].CONFIG.LicenseSerial = ws.LicenseSerial
            ' A non-empty Username selects SQL login connection strings; otherwise all three
            ' strings use integrated security. All three share server and credentials and differ
            ' only in the database name.
            If Not String.IsNullOrEmpty([GLOBAL].CONFIG.Username) Then
                [GLOBAL].CONFIG.SystemConnectionString = $"server={[GLOBAL].CONFIG.Server.ToString().Trim()}" +
                    $";uid={[GLOBAL].CONFIG.Username.ToString().Trim()};pwd={[GLOBAL].CONFIG.Password.ToString().Trim()}" +
                    $";database={[GLOBAL].CONFIG.DbSystem.ToString().Trim()}"
                [GLOBAL].CONFIG.PassConnectionString = $"server={[GLOBAL].CONFIG.Server.ToString().Trim()}" +
                    $";uid={[GLOBAL].CONFIG.Username.ToString().Trim()};pwd={[GLOBAL].CONFIG.Password.ToString().Trim()}" +
                    $";database={[GLOBAL].CONFIG.DbPass.ToString().Trim()}"
                [GLOBAL].CONFIG.EstuderConnectionString = $"server={[GLOBAL].CONFIG.Server.ToString().Trim()}" +
                    $";uid={[GLOBAL].CONFIG.Username.ToString().Trim()};pwd={[GLOBAL].CONFIG.Password.ToString().Trim()}" +
                    $";database={[GLOBAL].CONFIG.DbEstuder.ToString().Trim()}"
            Else
                [GLOBAL].CONFIG.SystemConnectionString = $"Persist Security Info=False; Integrated Security=True; Initial Catalog={[GLOBAL].CONFIG.DbSystem.ToString().Trim()}; Server={[GLOBAL].CONFIG.Server.ToString().Trim()}"
                [GLOBAL].CONFIG.PassConnectionString = $"Persist Security Info=False; Integrated Security=True; Initial Catalog={[GLOBAL].CONFIG.DbPass.ToString().Trim()}; Server={[GLOBAL].CONFIG.Server.ToString().Trim()}"
                [GLOBAL].CONFIG.EstuderConnectionString = $"Persist Security Info=False; Integrated Security=True; Initial Catalog={[GLOBAL].CONFIG.DbEstuder.ToString().Trim()}; Server={[GLOBAL].CONFIG.Server.ToString().Trim()}"
            End If
            ' CONN_STRING_SIST receives the Estuder string, not the system one, matching the
            ' mapping done in Login.
            [GLOBAL].CONFIG.CONN_STRING_SIST = [GLOBAL].CONFIG.EstuderConnectionString
            [GLOBAL].CONFIG.CONN_STRING_PASS = [GLOBAL].CONFIG.PassConnectionString
            [GLOBAL].CONFIG.CONN_STRING_BOOK = [GLOBAL].CONFIG.SystemConnectionString
            [GLOBAL].CONFIG.CLAVE_SISTEMA = "Guardata"
            ' The new system connection string is tested at once, so a wrong project id fails here
            ' instead of at first use.
            If Not SqlHelper.VerifyDatabaseConnection([GLOBAL].CONFIG.SystemConnectionString) Then
                Throw New Exception($"No fue posible contectarse al proyecto especificado: {idProject}")
            End If
        End If

    End Sub
End Class
End Namespace
