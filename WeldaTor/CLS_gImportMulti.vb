' Imports supplier, creditor and client data (origins PROVEEDOR, ACREEDOR and CLIENTE) for each
' configured connection and reports the outcome as error text or a pipe-delimited result string.
' Import reads the connection list through the data layer and picks a target book connection per
' entry: the global book connection when m_MultiEmpresa is 0, otherwise one built from a project
' found by VerifyGetSelectProject. For each entry it reads the company RFC, runs the gMaestra
' import for the entry's origin into a temporary table, and then drops the temporary tables it has
' named so far. Errors gather per origin in ErrorP, ErrorA and ErrorC and go into ErrorList
' through AddError, which also sets HasError. The constructors build the process info, the
' background callback and the optional ServerZero client in that order; StopByError and Finish
' report through _callback, which passes events on to OnCallback only when the process has a form.
Imports System.ComponentModel
Imports LORVAVEX
Imports LORVAVEX.MINETRA.CoreFoundation
Imports WeldaTor.BusinessLayer
Imports WeldaTor.DataLayer
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.DataAccess
Imports WeldaTor.EntityObjects
Imports LORVAVEX.PROCNASA.FORMS
Imports WeldaTor.Test
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.DefaultBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.DefaultBooks

Public Class CLS_gImportMulti

    ''' <summary>
    ''' Used only by the two GetComprobantesOracle wrappers; Import creates its own data layer
    ''' instance for reading the connection list.
    ''' </summary>
    Private ImportDAL As New DataLayer.CLS_gConf_Import_SPDAL
    ''' <summary>
    ''' FHAINI and FHAFIN are passed unchanged as the first two arguments of every origin import
    ''' call, so each configuration entry uses the same range.
    ''' </summary>
    Private m_FHAINI As Integer
    Private m_FHAFIN As Integer
    ''' <summary>
    ''' Written by Start as "0|&lt;true or false&gt;|&lt;text&gt;|||||||"; it stays Nothing on
    ''' instances where Start skips Import.
    ''' </summary>
    Private m_strResult As String
    ''' <summary>
    ''' Replaced on every Import call by the list the data layer returns for the current
    ''' m_MultiEmpresa value.
    ''' </summary>
    Private m_List_dbConf As New List(Of CLS_Conf_Import_SPInfo)
    ''' <summary>
    ''' The three error strings start as Nothing and append with +=, and nothing in this class
    ''' clears them, so a second Import on the same instance starts from the text the first one
    ''' left.
    ''' </summary>
    Private ErrorP As String
    Private ErrorC As String
    Private ErrorA As String
    Public Dt_Concentrado As DataTable
    Public Dt_Result_Det As New DataTable
    ''' <summary>
    ''' Progress label that Import changes as it reaches each origin and sets to the final
    ''' "Finalizando" text after the loop.
    ''' </summary>
    Public ImportProceso As String = "Progreso de Importación"


    ''' <summary>
    ''' Filter for the connection list and also the branch switch inside Import: 0 keeps the global
    ''' book connection for every entry, any other value resolves each entry's project.
    ''' </summary>
    Public m_MultiEmpresa As Integer = 0
    'Auto
    Public FinishImportProveedores As Boolean = False
    Public FinishImportAcreedores As Boolean = False
    Public FinishImportClientes As Boolean = False

    ''' <summary>
    ''' Raised only from Callback_GralCallBack, and only while LorvavexProcess.FORM is True.
    ''' </summary>
    Public Event OnCallback As Callback
    Public Delegate Sub Callback(ByVal sender As Object, ByVal e As CLS_BackgroundResponseInfo)
    'Progress Callback   
    Public DescripcionPaso As String = String.Empty
    Public NumeroPaso As String = String.Empty
    ''' <summary>
    ''' Created by SetThread; StopByError and Finish call FireEvent on it without a Nothing check,
    ''' so SetThread has to run before either of them.
    ''' </summary>
    Protected _callback As CLS_BackgroundCallBack

    Private m_ConnectionString As String
    Public Property ConnectionString() As String
        Set(ByVal value As String)
            m_ConnectionString = value
        End Set
        Get
            Return m_ConnectionString
        End Get
    End Property

    Public Property FHAINI() As Integer
        Get
            Return m_FHAINI
        End Get
        Set(ByVal value As Integer)
            m_FHAINI = value
        End Set
    End Property

    Public Property FHAFIN() As Integer
        Get
            Return m_FHAFIN
        End Get
        Set(ByVal value As Integer)
            m_FHAFIN = value
        End Set
    End Property

    Public Property MultiEmpresa() As Integer
        Get
            Return m_MultiEmpresa
        End Get
        Set(ByVal value As Integer)
            m_MultiEmpresa = value
        End Set
    End Property

    Public Property strResult() As String
        Get
            Return m_strResult
        End Get
        Set(ByVal value As String)
            m_strResult = value
        End Set
    End Property

#Region "Business Layer: Process"
    'Param
    Public Overridable Property S0Client As CLS_ServerZeroClient
    ''' <summary>
    ''' Holds the process settings; Start, ConnectToServer0 and the callback routing all check it
    ''' for Nothing before reading FORM or SERVER0.
    ''' </summary>
    Public Overridable Property LorvavexProcess As Process.CLS_LorvavexProcess_Info
    'ErrorHandling
    Public Overridable Property HasError As Boolean
    ''' <summary>
    ''' Created on first use by AddError or StopByError, so it is Nothing until the first error.
    ''' </summary>
    Public Property ErrorList As List(Of String)
#End Region

#Region "Constructors"
    Public Sub New(ByVal _LorvavexProcess As Process.CLS_LorvavexProcess_Info)
        ' The caller's process is kept; GetProcess makes the default one only when it is Nothing.
        ' GetProcess must run before ConnectToServer0, which reads LorvavexProcess. SetThread must
        ' come before both, because their error path calls StopByError, which fires on _callback.
        LorvavexProcess = _LorvavexProcess
        GetProcess()
        SetThread()
        ConnectToServer0()
    End Sub

    ''' <summary>
    ''' LorvavexProcess is Nothing here, so GetProcess installs the default process, which has
    ''' SERVER0 and FORM set to False; ConnectToServer0 then connects to nothing, and Start will run
    ''' Import.
    ''' </summary>
    Public Sub New()
        GetProcess()
        SetThread()
        ConnectToServer0()
    End Sub

    ''' <summary>
    ''' Only stores the connection string, and a blank or Nothing value keeps the current one. It
    ''' skips GetProcess, SetThread and ConnectToServer0, so Start does nothing until SetProcess
    ''' supplies a process, and _callback stays Nothing until SetThread is called.
    ''' </summary>
    Public Sub New(ByVal NewConnString As String)
        If Not String.IsNullOrWhiteSpace(NewConnString) Then ConnectionString = NewConnString

    End Sub
#End Region

    ''' <summary>
    ''' Entry point with no result flag: an exception that escapes the overload is recorded through
    ''' AddError instead of reaching the caller.
    ''' </summary>
    Public Overridable Sub Import()
        Try
            Dim _result As Boolean = True
            Import(_result)
        Catch ex As Exception
            HasError = True
            AddError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole import loop. The inner handler records the exception message and drops the
    ''' temporary tables named so far. The outer handler catches failures that happen before the
    ''' loop, such as in the list lookup, and records them.
    ''' </summary>
    Public Sub Import(ByRef _result As Boolean)
        Try
            Test.Utils.CLS_LOG_APP.WriteTxtFile($"Intenta obtener todas las conexiones configuradas de tipo Multiempresa: [{m_MultiEmpresa}]")
            Dim DALm As New DataLayer.CLS_gConf_Import_SPDAL
            m_List_dbConf = DALm.GetEntityObject_List(m_MultiEmpresa)

            If m_List_dbConf IsNot Nothing Then Test.Utils.CLS_LOG_APP.WriteTxtFile($"Conexiones obtenidas: {m_List_dbConf.Count}")

            ' Only the value 1 makes an empty lookup fail here, and this throw reaches the outer
            ' handler, which records the stack trace and not this message. For other values a
            ' Nothing list reaches the For Each and fails there, inside the inner handler.
            If m_MultiEmpresa = 1 And m_List_dbConf Is Nothing Then Throw New Exception("No se encontró ninguna configuración de conexión.")

            Test.Utils.CLS_LOG_APP.WriteTxtFile("Inicializando objetos.")
            Dim strMessaje As String = String.Empty
            Dim connString As String = String.Empty
            Dim sTempTable As String = String.Empty
            ' One builder collects drop statements for all entries and is never cleared, so each
            ' entry's ExecuteNonQuery runs the drops of earlier entries again; the IF OBJECT_ID
            ' guard turns a drop of an already removed table into a no-op.
            Dim sbSharpDrop As New Text.StringBuilder
            Test.Utils.CLS_LOG_APP.WriteTxtFile("Inicialización de objetos terminado.")
            Try
                Test.Utils.CLS_LOG_APP.WriteTxtFile("Entrando al try")
                Test.Utils.CLS_LOG_APP.WriteTxtFile("Recorriendo las conexiones")
                For Each _dbConf As CLS_Conf_Import_SPInfo In m_List_dbConf
                    Test.Utils.CLS_LOG_APP.WriteTxtFile("Entrando al for")

                    If m_MultiEmpresa = 0 Then
                        connString = PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK
                    Else
                        Test.Utils.CLS_LOG_APP.WriteTxtFile("Intenta obtener la conexión de importación.")
                        Dim p As CHK_NET.EntityObjects.CLS_ProjectInfo

                        p = VerifyGetSelectProject(_dbConf.Id_Proyecto)

                        Dim databaseInfo As New eBook.EntityObjects.InternalBooks.CLS_DatabaseConnectionInfo

                        databaseInfo.Server = p.EbookServer
                        databaseInfo.Database = p.EbookDatabase
                        databaseInfo.UserName = p.EbookUser
                        databaseInfo.Password = p.EbookPassword

                        ' At this point connString still holds the previous entry's value (empty
                        ' on the first pass). GetConnectionString then builds the new target from
                        ' the project's ebook server, database and credentials, and its result
                        ' replaces connString.
                        Dim dbBAL As New eBook.BusinessLayer.InternalBooks.CLS_DatabaseConnection() With {.ConnectionString = connString}
                        connString = dbBAL.GetConnectionString(databaseInfo)

                    End If

                    'Obtener info de Empresa. 
                    Test.Utils.CLS_LOG_APP.WriteTxtFile("Inicializando gMAESTRA.")
                    Dim Bal_g As New BusinessLayer.CLS_gMaestraBAL
                    Bal_g.ConnectionString = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                    Test.Utils.CLS_LOG_APP.WriteTxtFile("gMAESTRA inicializada.")

                    Dim strTableName As String
                    strTableName = New eBOOK.BusinessLayer.CLS_Book With {.ConnectionString = connString}.GetBook("gMaestra").HeaderTableName

                    Dim companiaBAL As New CLS_CompaniaBAL
                    companiaBAL.ConnectionString = connString
                    Dim companiaInfo As CLS_CompaniaInfo
                    ' The RFC from the target database's company record is the last argument of
                    ' every origin import call made for this entry.
                    companiaInfo = companiaBAL.GetCompaniaInfo

                    Test.Utils.CLS_LOG_APP.WriteTxtFile($"Se obtiene info de la empresa: {companiaInfo.Rfc}")
                    Test.Utils.CLS_LOG_APP.WriteTxtFile($"Inicia proceso de importación: {_dbConf.Origen}")
                    'Proveedor
                    If _dbConf.Origen = "PROVEEDOR" Then
                        ImportProceso = "Progreso de Importación de Proveedores"

                        ' The name joins origin, login and unpadded hour, minute and second. For
                        ' example, login "ops" at 9:05:07 gives TEMP_PROVEEDORops957, and 1:09:57
                        ' and 19:05:07 both end in 1957.
                        sTempTable = "TEMP_" + _dbConf.Origen + PROCNASA.GLOBAL.gUsuario.Login + DateAndTime.Now.Hour.ToString + DateAndTime.Now.Minute.ToString + DateAndTime.Now.Second.ToString
                        ' QuoteSqlName brackets the name for the DROP statement. EscapeSqlLiteral
                        ' then doubles any quote so that the bracketed name also fits inside the
                        ' N'...' literal that OBJECT_ID reads.
                        sbSharpDrop.AppendLine($"IF OBJECT_ID (N'dbo.{EscapeSqlLiteral(QuoteSqlName(sTempTable))}', N'U') IS NOT NULL  BEGIN")
                        sbSharpDrop.AppendLine($"DROP TABLE {QuoteSqlName(sTempTable)}")
                        sbSharpDrop.AppendLine("END")
                        ' An empty or Nothing result means the import succeeded. Any other text is
                        ' an error, added to those of earlier connections of this origin, so a later
                        ' success does not hide it; they are shown for this origin.
                        ErrorP += Bal_g.ImportarFenreVikGuardata(FHAINI, FHAFIN, _dbConf.Servidor, _dbConf.Protocolo, _dbConf.Puerto, _dbConf.Service_Name, _dbConf.DataBase, _dbConf.USR, _dbConf.Password, _dbConf.Origen, _dbConf.Paquete, _dbConf.Funcion, _dbConf.Procedimiento, m_MultiEmpresa, _dbConf.LicenciaM, _dbConf.Id_Proyecto, connString, sTempTable, companiaInfo.Rfc)

                        Test.Utils.CLS_LOG_APP.WriteTxtFile($"Respuesta: {ErrorP}")

                        ' The test uses the accumulated text, so after one failed entry of this
                        ' origin the flag stays False even when later entries of the same origin
                        ' succeed.
                        If String.IsNullOrEmpty(ErrorP) Then
                            FinishImportProveedores = True
                        Else
                            FinishImportProveedores = False
                        End If
                    End If

                    'Acreedor
                    If _dbConf.Origen = "ACREEDOR" Then
                        ImportProceso = "Progreso de Importación de Acreedores"
                        sTempTable = "TEMP_" + _dbConf.Origen + PROCNASA.GLOBAL.gUsuario.Login + DateAndTime.Now.Hour.ToString + DateAndTime.Now.Minute.ToString + DateAndTime.Now.Second.ToString
                        sbSharpDrop.AppendLine($"IF OBJECT_ID (N'dbo.{EscapeSqlLiteral(QuoteSqlName(sTempTable))}', N'U') IS NOT NULL  BEGIN")
                        sbSharpDrop.AppendLine($"DROP TABLE {QuoteSqlName(sTempTable)}")
                        sbSharpDrop.AppendLine("END")
                        ErrorA += Bal_g.ImportarFenreVikGuardata(FHAINI, FHAFIN, _dbConf.Servidor, _dbConf.Protocolo, _dbConf.Puerto, _dbConf.Service_Name, _dbConf.DataBase, _dbConf.USR, _dbConf.Password, _dbConf.Origen, _dbConf.Paquete, _dbConf.Funcion, _dbConf.Procedimiento, m_MultiEmpresa, _dbConf.LicenciaM, _dbConf.Id_Proyecto, connString, sTempTable, companiaInfo.Rfc)
                        Test.Utils.CLS_LOG_APP.WriteTxtFile($"Respuesta: {ErrorA}")
                        If String.IsNullOrEmpty(ErrorA) Then
                            FinishImportAcreedores = True
                        Else
                            FinishImportAcreedores = False
                        End If
                    End If

                    'Cliente
                    If _dbConf.Origen = "CLIENTE" Then
                        ImportProceso = "Progreso de Importación de Clientes"
                        sTempTable = "TEMP_" + _dbConf.Origen + PROCNASA.GLOBAL.gUsuario.Login + DateAndTime.Now.Hour.ToString + DateAndTime.Now.Minute.ToString + DateAndTime.Now.Second.ToString
                        sbSharpDrop.AppendLine($"IF OBJECT_ID (N'dbo.{EscapeSqlLiteral(QuoteSqlName(sTempTable))}', N'U') IS NOT NULL  BEGIN")
                        sbSharpDrop.AppendLine($"DROP TABLE {QuoteSqlName(sTempTable)}")
                        sbSharpDrop.AppendLine("END")
                        ' Same call again for clients; its errors accumulate in ErrorC and decide
                        ' FinishImportClientes.
                        ErrorC += Bal_g.ImportarFenreVikGuardata(FHAINI, FHAFIN, _dbConf.Servidor, _dbConf.Protocolo, _dbConf.Puerto, _dbConf.Service_Name, _dbConf.DataBase, _dbConf.USR, _dbConf.Password, _dbConf.Origen, _dbConf.Paquete, _dbConf.Funcion, _dbConf.Procedimiento, m_MultiEmpresa, _dbConf.LicenciaM, _dbConf.Id_Proyecto, connString, sTempTable, companiaInfo.Rfc)
                        Test.Utils.CLS_LOG_APP.WriteTxtFile($"Respuesta: {ErrorC}")
                        If String.IsNullOrEmpty(ErrorC) Then
                            FinishImportClientes = True
                        Else
                            FinishImportClientes = False
                        End If
                    End If

                    ' Adds the current entry's table once more, then runs every collected drop on
                    ' this entry's connString. An entry with a matched origin therefore drops its
                    ' own table twice, and the guard makes the second drop a no-op.
                    sbSharpDrop.AppendLine($"IF OBJECT_ID (N'dbo.{EscapeSqlLiteral(QuoteSqlName(sTempTable))}', N'U') IS NOT NULL  BEGIN")
                    sbSharpDrop.AppendLine($"DROP TABLE {QuoteSqlName(sTempTable)}")
                    sbSharpDrop.AppendLine("END")
                    PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(sbSharpDrop.ToString, connString)

                    Test.Utils.CLS_LOG_APP.WriteTxtFile("Terminando proceso...")
                Next

                ImportProceso = "Progreso de Importación Finalizando"
                ' An origin passes when its flag is True or its error text is empty; an origin
                ' with no configured entry has Nothing error text, so it passes. Example: with
                ' only PROVEEDOR and CLIENTE entries that succeed, ErrorA stays Nothing and this
                ' branch is taken.
                If (FinishImportProveedores = True Or String.IsNullOrEmpty(ErrorP)) And (FinishImportAcreedores = True Or String.IsNullOrEmpty(ErrorA)) And (FinishImportClientes = True Or String.IsNullOrEmpty(ErrorC)) Then
                    strMessaje = "Importacion Finalizada correctamente"
                    HasError = False
                Else
                    strMessaje = "Problemas de Importacion" + vbCrLf
                    ' Each origin is listed by its flag, not by its text, so an origin with no
                    ' entries (flag False) still adds an empty "Acreedores: " style line whenever
                    ' some other origin failed.
                    If FinishImportProveedores = False Then
                        strMessaje = strMessaje + "Proveedores: " + ErrorP + vbCrLf
                    End If
                    If FinishImportAcreedores = False Then
                        strMessaje = strMessaje + "Acreedores: " + ErrorA + vbCrLf
                    End If
                    If FinishImportClientes = False Then
                        strMessaje = strMessaje + "Clientes: " + ErrorC
                    End If
                    AddError(strMessaje)
                End If
                ' HasError is set back to False only when every origin passed. A failed origin's
                ' message goes to ErrorList through AddError, so Start answers "false" with it.
            Catch ex As Exception
                ' Runs the drops collected so far on whatever connString held when the failure
                ' happened, which may be a different database from the one where earlier tables
                ' were created.
                If Not String.IsNullOrEmpty(sbSharpDrop.ToString) Then
                    PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(sbSharpDrop.ToString, connString)
                End If

                HasError = True
                AddError(ex.Message)
            End Try


        Catch ex As Exception
            HasError = True
            ' The outer handler records the stack trace, so ErrorList holds the trace text instead
            ' of the exception message for these failures.
            AddError(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps in brackets and doubles closing brackets; for example a]b becomes [a]]b], and Nothing
    ''' becomes [].
    ''' </summary>
    Private Shared Function QuoteSqlName(ByVal name As String) As String
        Return "[" & If(name, String.Empty).Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal; for example O'Neil
    ''' becomes O''Neil, and Nothing becomes empty.
    ''' </summary>
    Private Shared Function EscapeSqlLiteral(ByVal value As String) As String
        Return If(value, String.Empty).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs Import only when a process exists and has no form. Example: two recorded errors "E1"
    ''' and "E2" with HasError True give "0|false|E1E2|||||||", since String.Concat joins the
    ''' messages with no separator. When Import succeeds it resets HasError to False, so errors
    ''' recorded earlier, such as ConnectToServer0 failures, are not reported and the result is
    ''' "0|true|OK|||||||".
    ''' </summary>
    Public Overridable Sub Start()
        If LorvavexProcess IsNot Nothing AndAlso Not LorvavexProcess.FORM Then
            Import()

            If ErrorList IsNot Nothing AndAlso ErrorList.Count > 0 Then
                strResult = String.Format("{0}|{1}|{2}|||||||", 0, If(HasError, "false", "true"), If(HasError, String.Concat(ErrorList), "OK"))
            Else
                strResult = String.Format("{0}|{1}|{2}|||||||", 0, "true", "OK")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless the process asks for ServerZero. Both handlers are attached before
    ''' Connect, so they are in place for any event raised while connecting. A failure is recorded
    ''' and routed through StopByError, which needs _callback from SetThread.
    ''' </summary>
    Public Overridable Sub ConnectToServer0()
        Try
            If LorvavexProcess IsNot Nothing AndAlso LorvavexProcess.SERVER0 Then
                Dim n_info As New CLS_ServerZeroClient.Client_Info
                n_info.Id = LorvavexProcess.PROCESSID
                n_info.Module = LorvavexProcess.MODULE
                n_info.Name = LorvavexProcess.NAME
                n_info.Description = LorvavexProcess.DESCRIPTION

                S0Client = New CLS_ServerZeroClient(n_info)
                AddHandler S0Client.OnServerZeroConnection, AddressOf Client_OnServerZeroConnection
                AddHandler S0Client.OnResquest, AddressOf Client_OnResquest
                S0Client.Connect(LorvavexProcess.SERVER0IP, LorvavexProcess.SERVER0PORT, 1000)
            End If
        Catch ex As Exception
            AddError(String.Format("ConnectToServer0:{0}", ex.Message))
            StopByError()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fixed default process only when none was supplied: automatic, with no ServerZero
    ''' and no form, so Start will run Import unattended.
    ''' </summary>
    Public Overridable Sub GetProcess()
        Try
            If LorvavexProcess Is Nothing Then
                'No hay proceso declarado
                Dim DAL_P As New Business.Process.CLS_LorvavexProcess_BAL
                LorvavexProcess = New Process.CLS_LorvavexProcess_Info With {
                    .Id = 1,
                    .PROCESSID = "9d4085de-1ccg-4bfe-814b-yk3456cb38AC",
                    .MODULE = "Guardata",
                    .NAME = "ImportacionAutomatica",
                    .DESCRIPTION = "Importación Automatica Multiempresa",
                    .ISAUTO = True,
                    .SERVER0 = False,
                    .FORM = False,
                    .SERVER0IP = "192.168.0.3",
                    .SERVER0PORT = 3578
                }
            End If
        Catch ex As Exception
            AddError(String.Format("GetProcess:{0}", ex.Message))
            StopByError()
        End Try
    End Sub

    ''' <summary>
    ''' Copies each field into the existing object instead of replacing the reference, so an object
    ''' handed to the first constructor also sees these values. A Nothing argument only makes sure
    ''' an empty process exists.
    ''' </summary>
    Public Overridable Sub SetProcess(ByVal _LorvavexProcess As Process.CLS_LorvavexProcess_Info)
        If LorvavexProcess Is Nothing Then LorvavexProcess = New Process.CLS_LorvavexProcess_Info
        If _LorvavexProcess IsNot Nothing Then
            LorvavexProcess.Id = _LorvavexProcess.Id
            LorvavexProcess.PROCESSID = _LorvavexProcess.PROCESSID
            LorvavexProcess.MODULE = _LorvavexProcess.MODULE
            LorvavexProcess.NAME = _LorvavexProcess.NAME
            LorvavexProcess.DESCRIPTION = _LorvavexProcess.DESCRIPTION
            LorvavexProcess.ISAUTO = _LorvavexProcess.ISAUTO
            LorvavexProcess.SERVER0 = _LorvavexProcess.SERVER0
            LorvavexProcess.FORM = _LorvavexProcess.FORM
            LorvavexProcess.SERVER0IP = _LorvavexProcess.SERVER0IP
            LorvavexProcess.SERVER0PORT = _LorvavexProcess.SERVER0PORT
        End If
    End Sub

    ''' <summary>
    ''' Each call creates a new callback object and attaches the handler to it; any earlier callback
    ''' object is simply no longer used.
    ''' </summary>
    Public Overridable Sub SetThread()
        _callback = New CLS_BackgroundCallBack
        AddHandler _callback.GralCallBack, AddressOf Callback_GralCallBack
    End Sub

    Public Overridable Sub SetIsAuto(ByVal _IsAuto As Boolean)
        If LorvavexProcess IsNot Nothing Then LorvavexProcess.ISAUTO = _IsAuto
    End Sub

    ''' <summary>
    ''' Only changes the setting; the ServerZero connection is made in ConnectToServer0, so that has
    ''' to be called again for a change here to take effect.
    ''' </summary>
    Public Overridable Sub SetWithServer0(ByVal _Withserver0 As Boolean)
        If LorvavexProcess IsNot Nothing Then LorvavexProcess.SERVER0 = _Withserver0
    End Sub

    Public Overridable Sub SetWithForm(ByVal _WithForm As Boolean)
        If LorvavexProcess IsNot Nothing Then LorvavexProcess.FORM = _WithForm
    End Sub

    ''' <summary>
    ''' Every call sets HasError to True; inside this class only a fully successful Import sets it
    ''' back to False.
    ''' </summary>
    Public Overridable Sub AddError(ByVal _error As String)
        If ErrorList Is Nothing Then ErrorList = New List(Of String)
        ErrorList.Add(_error)
        HasError = True
    End Sub

    ''' <summary>
    ''' LorvavexProcess.SERVER0 is read whenever S0Client exists, so the process must not be Nothing
    ''' then. The events fire in order, HIDELOADING before SHOWERROR, and the error text is the
    ''' whole ErrorList joined without separators. They reach OnCallback only when FORM is True.
    ''' </summary>
    Public Overridable Sub StopByError()
        If ErrorList Is Nothing Then ErrorList = New List(Of String)

        If S0Client IsNot Nothing AndAlso LorvavexProcess.SERVER0 Then
            S0Client.Disconnect()
        End If

        'que se cierre la ventana que muestra la barra de progreso ...

        'que se muestre el mensaje de error
        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWERROR", .MssgGral = String.Concat(ErrorList)})
    End Sub

    ''' <summary>
    ''' Same teardown as StopByError, but the second event carries the caller's message as SHOWMSSG
    ''' instead of the error list.
    ''' </summary>
    Public Overridable Sub Finish(ByVal _mssg As String)
        If S0Client IsNot Nothing AndAlso LorvavexProcess.SERVER0 Then
            S0Client.Disconnect()
        End If

        'que se cierre la ventana que muestra la barra de progreso ...

        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "HIDELOADING"})
        _callback.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "SHOWMSSG", .MssgGral = _mssg})
    End Sub

    ''' <summary>
    ''' Convert.ToInt32 throws for non-numeric text, while blank text or values of 0 or less skip
    ''' everything. Unlike VerifyGetSelectProject, a project built from the web service here gets no
    ''' ebook server, user or password, and nothing is returned.
    ''' </summary>
    Private Sub VerifySelectProject(ByVal idProject As String)
        If Not String.IsNullOrEmpty(idProject) AndAlso Convert.ToInt32(idProject) > 0 Then
            'Si existe el proyecto.
            Dim p As CHK_NET.EntityObjects.CLS_ProjectInfo
            p = (New CHK_NET.BusinessLayer.CLS_Project).GetProjectFromSys(Convert.ToInt32(idProject))
            If p Is Nothing Then
                'No se encuentra el proyecto y lo buscamos apartir del WS
                Using ws As New MinetraLicenseService.Service()
                    ws.AuthSoapHdValue = New MinetraLicenseService.AuthSoapHd
                    ws.AuthSoapHdValue.UserName = PROCNASA.BusinessLayer.CLS_Encryption.Encrypt("usuario_servicio")
                    ws.AuthSoapHdValue.Password = PROCNASA.BusinessLayer.CLS_Encryption.Encrypt("<SERVICE_PASSWORD>")

                    Dim p_Ws As MinetraLicenseService.CLS_ProjectInfo = ws.GetProject(Convert.ToInt32(idProject))
                    If p_Ws Is Nothing Then
                        Throw New Exception(String.Format("No fue posible encontrar al proyecto [{0}] especificado en el Projects.sys", idProject))
                    Else
                        p = New CHK_NET.EntityObjects.CLS_ProjectInfo
                        p.EstuderDatabase = p_Ws.EstuderDatabsase
                        p.PasswordDatabase = p_Ws.PasswordDatabase
                        p.EbookDatabase = p_Ws.EbookDatabase
                        p.PasswordPassword = p_Ws.PasswordPassword
                        p.ConfigurationName = p_Ws.ConfigurationName
                        p.PasswordServer = p_Ws.PasswordServer
                        p.PasswordUser = p_Ws.PasswordUser
                        p.IdSerial = 0
                        p.Id = p_Ws.Id
                        p.LicenseObjectId = p_Ws.LicenseObjectId
                        p.LicenseSerial = String.Empty
                    End If
                End Using
            End If
            'Ahora traemos al proyecto 
            PROCNASA.GLOBAL.CONFIG.DbEstuder = p.EstuderDatabase
            PROCNASA.GLOBAL.CONFIG.DbPass = p.PasswordDatabase
            PROCNASA.GLOBAL.CONFIG.DbSystem = p.EbookDatabase
            PROCNASA.GLOBAL.CONFIG.Password = p.PasswordPassword
            PROCNASA.GLOBAL.CONFIG.ProjectName = p.ConfigurationName
            PROCNASA.GLOBAL.CONFIG.Server = p.PasswordServer
            PROCNASA.GLOBAL.CONFIG.Username = p.PasswordUser


            PROCNASA.GLOBAL.CONFIG.LicenseCode = p.IdSerial.ToString()
            PROCNASA.GLOBAL.CONFIG.ProjectCode = p.Id.ToString()
            PROCNASA.GLOBAL.CONFIG.LicenseObjectId = p.LicenseObjectId 'Agergado para Licencia de Consultorio... P. Lic. Consultorio
            PROCNASA.GLOBAL.CONFIG.LicenseSerial = p.LicenseSerial ''Agergado para Licencia de Consultorio... P. Lic. Consultorio

            ' A non-empty Username gives SQL logins built from server, user and password; an empty
            ' one switches all three connection strings to integrated security.
            If Not String.IsNullOrEmpty(PROCNASA.GLOBAL.CONFIG.Username) Then
                PROCNASA.GLOBAL.CONFIG.SystemConnectionString =
                 String.Format("server={0};uid={1};pwd={2};database={3}",
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Username.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Password.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.DbSystem.ToString().Trim())

                PROCNASA.GLOBAL.CONFIG.PassConnectionString =
                 String.Format("server={0};uid={1};pwd={2};database={3}",
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Username.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Password.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.DbPass.ToString().Trim())

                PROCNASA.GLOBAL.CONFIG.EstuderConnectionString =
                 String.Format("server={0};uid={1};pwd={2};database={3}",
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Username.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Password.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.DbEstuder.ToString().Trim())
            Else
                PROCNASA.GLOBAL.CONFIG.SystemConnectionString =
                 String.Format("Persist Security Info=False; Integrated Security=True; " &
                               "Initial Catalog={0}; Server={1}",
                               PROCNASA.GLOBAL.CONFIG.DbSystem.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim())

                PROCNASA.GLOBAL.CONFIG.PassConnectionString =
                 String.Format("Persist Security Info=False; Integrated Security=True; " &
                               "Initial Catalog={0}; Server={1}",
                               PROCNASA.GLOBAL.CONFIG.DbPass.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim())

                PROCNASA.GLOBAL.CONFIG.EstuderConnectionString =
                 String.Format("Persist Security Info=False; Integrated Security=True; " &
                               "Initial Catalog={0}; Server={1}",
                               PROCNASA.GLOBAL.CONFIG.DbEstuder.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim())
            End If

            ' The global book connection that Import uses when m_MultiEmpresa is 0 is the one
            ' built from the project's EbookDatabase value.
            PROCNASA.GLOBAL.CONFIG.CONN_STRING_SIST = PROCNASA.GLOBAL.CONFIG.EstuderConnectionString
            PROCNASA.GLOBAL.CONFIG.CONN_STRING_PASS = PROCNASA.GLOBAL.CONFIG.PassConnectionString
            PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK = PROCNASA.GLOBAL.CONFIG.SystemConnectionString
            PROCNASA.GLOBAL.CONFIG.CLAVE_SISTEMA = "Guardata"
            ' The project settings stay in the global configuration even when this check fails and
            ' throws.
            If Not PROCNASA.DataAccess.SqlHelper.VerifyDatabaseConnection(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
                Throw New Exception(String.Format("No fue posible contectarse al proyecto especificado: {0}", idProject))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for blank text or values of 0 or less; for example "0" returns Nothing,
    ''' while "12" looks up project 12 first in the local project list and then through the web
    ''' service. Non-numeric text throws from Convert.ToInt32. As a side effect every found project
    ''' overwrites the global connection settings.
    ''' </summary>
    Public Function VerifyGetSelectProject(ByVal idProject As String) As CHK_NET.EntityObjects.CLS_ProjectInfo
        If Not String.IsNullOrEmpty(idProject) AndAlso Convert.ToInt32(idProject) > 0 Then
            Dim p As CHK_NET.EntityObjects.CLS_ProjectInfo
            'Si existe el proyecto.
            p = (New CHK_NET.BusinessLayer.CLS_Project).GetProjectFromSys(Convert.ToInt32(idProject))
            If p Is Nothing Then
                'No se encuentra el proyecto y lo buscamos apartir del WS
                Using ws As New MinetraLicenseService.Service()
                    ws.AuthSoapHdValue = New MinetraLicenseService.AuthSoapHd
                    ws.AuthSoapHdValue.UserName = PROCNASA.BusinessLayer.CLS_Encryption.Encrypt("usuario_servicio")
                    ws.AuthSoapHdValue.Password = PROCNASA.BusinessLayer.CLS_Encryption.Encrypt("<SERVICE_PASSWORD>")

                    Dim p_Ws As MinetraLicenseService.CLS_ProjectInfo = ws.GetProject(Convert.ToInt32(idProject))

                    If p_Ws Is Nothing Then
                        Throw New Exception(String.Format("No fue posible encontrar al proyecto [{0}] especificado en el Projects.sys", idProject))
                    Else
                        p = New CHK_NET.EntityObjects.CLS_ProjectInfo
                        p.EstuderDatabase = p_Ws.EstuderDatabsase
                        p.PasswordDatabase = p_Ws.PasswordDatabase
                        p.EbookDatabase = p_Ws.EbookDatabase
                        p.PasswordPassword = p_Ws.PasswordPassword
                        p.ConfigurationName = p_Ws.ConfigurationName
                        p.PasswordServer = p_Ws.PasswordServer
                        p.PasswordUser = p_Ws.PasswordUser
                        p.IdSerial = 0
                        p.Id = p_Ws.Id
                        p.LicenseObjectId = p_Ws.LicenseObjectId
                        p.LicenseSerial = String.Empty
                        ' The ebook server, user and password are copied here because Import
                        ' builds each entry's target connection from them.
                        p.EbookServer = p_Ws.EbookServer
                        p.EbookUser = p_Ws.EbookUser
                        p.EbookPassword = p_Ws.EbookPassword
                    End If
                End Using
            End If
            'Ahora traemos al proyecto 
            PROCNASA.GLOBAL.CONFIG.DbEstuder = p.EstuderDatabase
            PROCNASA.GLOBAL.CONFIG.DbPass = p.PasswordDatabase
            PROCNASA.GLOBAL.CONFIG.DbSystem = p.EbookDatabase
            PROCNASA.GLOBAL.CONFIG.Password = p.PasswordPassword
            PROCNASA.GLOBAL.CONFIG.ProjectName = p.ConfigurationName
            PROCNASA.GLOBAL.CONFIG.Server = p.PasswordServer
            PROCNASA.GLOBAL.CONFIG.Username = p.PasswordUser


            PROCNASA.GLOBAL.CONFIG.LicenseCode = p.IdSerial.ToString()
            PROCNASA.GLOBAL.CONFIG.ProjectCode = p.Id.ToString()
            PROCNASA.GLOBAL.CONFIG.LicenseObjectId = p.LicenseObjectId 'Agergado para Licencia de Consultorio... P. Lic. Consultorio
            PROCNASA.GLOBAL.CONFIG.LicenseSerial = p.LicenseSerial ''Agergado para Licencia de Consultorio... P. Lic. Consultorio

            If Not String.IsNullOrEmpty(PROCNASA.GLOBAL.CONFIG.Username) Then
                PROCNASA.GLOBAL.CONFIG.SystemConnectionString =
                 String.Format("server={0};uid={1};pwd={2};database={3}",
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Username.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Password.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.DbSystem.ToString().Trim())

                PROCNASA.GLOBAL.CONFIG.PassConnectionString =
                 String.Format("server={0};uid={1};pwd={2};database={3}",
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Username.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Password.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.DbPass.ToString().Trim())

                PROCNASA.GLOBAL.CONFIG.EstuderConnectionString =
                 String.Format("server={0};uid={1};pwd={2};database={3}",
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Username.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Password.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.DbEstuder.ToString().Trim())
            Else
                PROCNASA.GLOBAL.CONFIG.SystemConnectionString =
                 String.Format("Persist Security Info=False; Integrated Security=True; " &
                               "Initial Catalog={0}; Server={1}",
                               PROCNASA.GLOBAL.CONFIG.DbSystem.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim())

                PROCNASA.GLOBAL.CONFIG.PassConnectionString =
                 String.Format("Persist Security Info=False; Integrated Security=True; " &
                               "Initial Catalog={0}; Server={1}",
                               PROCNASA.GLOBAL.CONFIG.DbPass.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim())

                PROCNASA.GLOBAL.CONFIG.EstuderConnectionString =
                 String.Format("Persist Security Info=False; Integrated Security=True; " &
                               "Initial Catalog={0}; Server={1}",
                               PROCNASA.GLOBAL.CONFIG.DbEstuder.ToString().Trim(),
                               PROCNASA.GLOBAL.CONFIG.Server.ToString().Trim())
            End If

            PROCNASA.GLOBAL.CONFIG.CONN_STRING_SIST = PROCNASA.GLOBAL.CONFIG.EstuderConnectionString
            PROCNASA.GLOBAL.CONFIG.CONN_STRING_PASS = PROCNASA.GLOBAL.CONFIG.PassConnectionString
            PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK = PROCNASA.GLOBAL.CONFIG.SystemConnectionString
            PROCNASA.GLOBAL.CONFIG.CLAVE_SISTEMA = "Guardata"
            ' The check runs before the return, so a caller gets a project only when its system
            ' connection could be opened.
            If Not PROCNASA.DataAccess.SqlHelper.VerifyDatabaseConnection(LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
                Throw New Exception(String.Format("No fue posible contectarse al proyecto especificado: {0}", idProject))
            End If
            Return p
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Forwards every argument unchanged to the data layer and returns its table.
    ''' </summary>
    Public Function GetComprobantesOracle_SP(ByVal OptionPackage As Integer, ByVal FHAINI As Integer, ByVal FHAFIN As Integer, ByVal RFC As String, ByVal m_Servidor As String, ByVal m_protocolo As String, ByVal m_puerto As String, ByVal m_Service_Name As String, ByVal m_database As String, ByVal m_usuario As String, ByVal m_password As String, ByVal PaqueteOracle As String, ByVal FuncionOracle As String, ByVal TipoComprobante As String, ByVal TablaActiva As String, ByVal Origen As String, ByVal ConnString As String) As DataTable
        Return ImportDAL.GetComprobantesOracle_SP(OptionPackage, FHAINI, FHAFIN, RFC, m_Servidor, m_protocolo, m_puerto, m_Service_Name, m_database, m_usuario, m_password, PaqueteOracle, FuncionOracle, TipoComprobante, TablaActiva, Origen, ConnString)
    End Function

    ''' <summary>
    ''' The test variant takes no Origen or connection string and also forwards its arguments
    ''' unchanged.
    ''' </summary>
    Public Function GetComprobantesOracle_SP_TEST(ByVal OptionPackage As Integer, ByVal FHAINI As Integer, ByVal FHAFIN As Integer, ByVal RFC As String, ByVal m_Servidor As String, ByVal m_protocolo As String, ByVal m_puerto As String, ByVal m_Service_Name As String, ByVal m_database As String, ByVal m_usuario As String, ByVal m_password As String, ByVal PaqueteOracle As String, ByVal FuncionOracle As String, ByVal TipoComprobante As String, ByVal TablaActiva As String) As DataTable
        Return ImportDAL.GetComprobantesOracle_SP_TEST(OptionPackage, FHAINI, FHAFIN, RFC, m_Servidor, m_protocolo, m_puerto, m_Service_Name, m_database, m_usuario, m_password, PaqueteOracle, FuncionOracle, TipoComprobante, TablaActiva)
    End Function

#Region "Callback Responses"
    ''' <summary>
    ''' "CONTROLARDESDEAQUI" responses stop here. Every other response is re-raised as OnCallback,
    ''' but only for a process with a form, so runs without a form only collect errors.
    ''' </summary>
    Private Sub Callback_GralCallBack(ByVal sender As Object, ByVal e As CLS_BackgroundResponse)
        Select Case e.Response.StepCustom
            Case "CONTROLARDESDEAQUI"
            Case Else
                'Control desde el formulario
                If LorvavexProcess IsNot Nothing AndAlso LorvavexProcess.FORM Then
                    RaiseEvent OnCallback(Me, e.Response)
                End If
        End Select
    End Sub
#End Region

#Region "Server Zero Callbacks"
    ''' <summary>
    ''' A failed connection is treated like any other fatal error: it is recorded and StopByError
    ''' hides the loading display and shows the error list.
    ''' </summary>
    Private Sub Client_OnServerZeroConnection(ByVal e As CLS_ServerZeroClient.ConnectionStatus)
        If Not e.IsConnected Then
            AddError("No se pudo conectar con ServerZero")
            StopByError()
        End If
    End Sub

    ''' <summary>
    ''' Every request is answered with a response that carries the request's Id. Status requests
    ''' return the current step text and number, the other three known types are acknowledged with
    ''' OK and a description, and unknown types get a response with only the Id and the date set.
    ''' </summary>
    Private Sub Client_OnResquest(ByVal sender As CLS_ServerZeroClient, ByVal e As CLS_ServerZeroClient.Request)

        Dim nResponse As New CLS_ServerZeroClient.Response(e.Id)
        Select Case e.ResquestType
            Case CLS_ServerZeroClient.eRequestType.GetProcessStatus
                nResponse.OK = True
                'Obtener el estatus del proceso 
                nResponse.Description = DescripcionPaso 'Descripción del proceso
                nResponse.Data = NumeroPaso 'Número del proceso 
            Case CLS_ServerZeroClient.eRequestType.StartProcess

                nResponse.OK = True
                nResponse.Description = "Proceso iniciado por ServerZero"
            Case CLS_ServerZeroClient.eRequestType.CancelProcess

                nResponse.OK = True
                nResponse.Description = "Proceso cancelado por ServerZero"
            Case CLS_ServerZeroClient.eRequestType.CloseProcess

                nResponse.OK = True
                nResponse.Description = "Cerrado por ServerZero"
        End Select
        ' The reply is stamped with UTC time just before it is sent back through the same client
        ' that raised the request.
        nResponse.ResponseDate = DateTime.UtcNow
        S0Client.SendResponse(nResponse)
    End Sub
#End Region

End Class
