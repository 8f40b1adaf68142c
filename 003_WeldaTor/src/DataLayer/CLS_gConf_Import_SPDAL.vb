Imports NASA
Imports NASA.CONSOFT.CoreFoundation.Common.DataLayer
Imports NASA.CONSOFT.CoreFoundation.eBOOK.DataLayer
Imports NASA.CONSOFT.CoreFoundation.eBOOK.DataLayer.ModEnums
Imports WeldaTor.EntityObjects
Imports WeldaTor.BusinessLayer
Imports System.Text
Imports Oracle.ManagedDataAccess.Client
Imports System.Windows.Forms
Imports System.Data.SqlClient


Namespace DataLayer
Public Class CLS_gConf_Import_SPDAL
    Public Const BookName As String = "Conf_Import_SP"
    Public HeaderTableName As String = ""
    Private m_ConnectionString As String

    Public Property ConnectionString() As String
        Get
            Return m_ConnectionString
        End Get
        Set(ByVal Value As String)
            m_ConnectionString = Value
        End Set
    End Property
    ''' <summary>
    ''' HeaderTableName is resolved only when a global configuration with a system connection string
    ''' exists. Otherwise it stays "" and the queries here have no table name.
    ''' </summary>
    Public Sub New()
        If PROCNASA.GLOBAL.CONFIG IsNot Nothing AndAlso Not String.IsNullOrEmpty(PROCNASA.GLOBAL.CONFIG.SystemConnectionString) Then
            Me.ConnectionString = PROCNASA.GLOBAL.CONFIG.SystemConnectionString
            Dim objMaestraDAL As New CLS_MAESTRA
            HeaderTableName = objMaestraDAL.GetHeaderTableName(BookName)
        End If
    End Sub
    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted T-SQL literal. "a'b" becomes
    ''' "a''b", and the caller supplies the outer quotes.
    ''' </summary>
    Private Shared Function SqlLiteral(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
    ''' <summary>
    ''' Brackets a table name and doubles any closing bracket. "a]b" becomes "[a]]b]".
    ''' </summary>
    Private Shared Function SqlIdentifier(ByVal Value As String) As String
        Return "[" & Replace(Value, "]", "]]") & "]"
    End Function
    Public Function GetEntityObject() As DataTable
        Try
            ' Only rows with NUM_DOC > 0 are returned, which leaves out rows removed by Delete.
            ' Returns Nothing when no row matches.
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName), Me.ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Errors are rethrown as a new Exception whose message starts with the method name.
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObject: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function
    ''' <summary>
    ''' Row must contain every column read below; a missing column makes Row.Item throw. DBNull
    ''' values leave the entity's default in place.
    ''' </summary>
    Public Function GetEntityObject(ByVal Row As DataRow) As CLS_Conf_Import_SPInfo
        Try
            If Row Is Nothing Then Throw New Exception("No recibí los datos para llenar el objeto entidad.")
            Dim objEntity As CLS_Conf_Import_SPInfo = New CLS_Conf_Import_SPInfo
            If Row IsNot Nothing Then
                'Inicio de aganacion Sp'
                With objEntity
                    If IsDBNull(Row.Item("Num_Doc")) = False Then .Id = Row.Item("Num_Doc")
                    If IsDBNull(Row.Item("Servidor")) = False Then .Servidor = Row.Item("Servidor")
                    If IsDBNull(Row.Item("USR")) = False Then .USR = Row.Item("USR")
                    If IsDBNull(Row.Item("Password")) = False Then .Password = Row.Item("Password")
                    If IsDBNull(Row.Item("DataBase")) = False Then .DataBase = Row.Item("DataBase")
                    If IsDBNull(Row.Item("Service_Name")) = False Then .Service_Name = Row.Item("Service_Name")
                    If IsDBNull(Row.Item("Puerto")) = False Then .Puerto = Row.Item("Puerto")
                    If IsDBNull(Row.Item("Protocolo")) = False Then .Protocolo = Row.Item("Protocolo")
                    If IsDBNull(Row.Item("Origen")) = False Then .Origen = Row.Item("Origen")
                    If IsDBNull(Row.Item("Paquete")) = False Then .Paquete = Row.Item("Paquete")
                    If IsDBNull(Row.Item("Funcion")) = False Then .Funcion = Row.Item("Funcion")
                    If IsDBNull(Row.Item("Procedimiento")) = False Then .Procedimiento = Row.Item("Procedimiento")
                    If IsDBNull(Row.Item("MultiEmpresa")) = False Then .MultiEmpresa = Row.Item("MultiEmpresa")
                    If IsDBNull(Row.Item("NombreProyecto")) = False Then .NomProyecto = Row.Item("NombreProyecto")
                    If IsDBNull(Row.Item("Id_Proyecto")) = False Then .Id_Proyecto = Row.Item("Id_Proyecto")
                    If IsDBNull(Row.Item("LicenciaM")) = False Then .LicenciaM = Row.Item("LicenciaM")
                    If IsDBNull(Row.Item("TipoAccion")) = False Then .TipoAcccion = Row.Item("TipoAccion")
                    If IsDBNull(Row.Item("TablaCancelaciones")) = False Then .TablaCancelaciones = Row.Item("TablaCancelaciones")
                    If IsDBNull(Row.Item("PaqueteCSP")) = False Then .PaqueteCSP = Row.Item("PaqueteCSP")
                    If IsDBNull(Row.Item("FuncionCSP")) = False Then .FuncionCSP = Row.Item("FuncionCSP")
                    If IsDBNull(Row.Item("ProcedimientoCSP")) = False Then .ProcedimientoCSP = Row.Item("ProcedimientoCSP")
                    If IsDBNull(Row.Item("PaqueteDSP")) = False Then .PaqueteDSP = Row.Item("PaqueteDSP")
                    If IsDBNull(Row.Item("FuncionDSP")) = False Then .FuncionDSP = Row.Item("FuncionDSP")
                    If IsDBNull(Row.Item("ProcedimientoDSP")) = False Then .ProcedimientoDSP = Row.Item("ProcedimientoDSP")
                End With
            End If
            Return objEntity
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObject: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function
    ''' <summary>
    ''' Returns an empty entity, not Nothing, when no row matches. An Id of zero or below can never
    ''' match because of NUM_DOC &gt; 0.
    ''' </summary>
    Public Function GetEntityObject(ByVal Id As Integer) As CLS_Conf_Import_SPInfo
        Try
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id), Me.ConnectionString)
            Dim objEntity As CLS_Conf_Import_SPInfo = New CLS_Conf_Import_SPInfo
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                objEntity = GetEntityObject(dt.Rows(0))
            End If
            Return objEntity
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObject: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

    ''' <summary>
    ''' TipoAccion 0 (or NULL) selects import configurations, and TipoAccion 1 selects cancellation
    ''' ones. A NULL MultiEmpresa counts as 0. Returns Nothing, not an empty table, when nothing
    ''' matches.
    ''' </summary>
    Public Function GetEntityObjectList(ByVal MultiEmpresa As Integer) As DataTable
        Try
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 and isnull(MultiEmpresa,0)={1} and isnull(TipoAccion,0)=0", HeaderTableName, MultiEmpresa), Me.ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObjectList: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

    ''' <summary>
    ''' Same filter as GetEntityObjectList, mapped to entities. Returns Nothing rather than an empty
    ''' list when nothing matches.
    ''' </summary>
    Public Function GetEntityObject_List(ByVal Multiempresa As Integer) As List(Of CLS_Conf_Import_SPInfo)
        Try
            Dim objEntityList As New List(Of CLS_Conf_Import_SPInfo)
            Dim objEntity As New CLS_Conf_Import_SPInfo
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 and isnull(MultiEmpresa,0)={1} and isnull(TipoAccion,0)=0", HeaderTableName, Multiempresa), Me.ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                For Each Row As DataRow In dt.Rows
                    objEntity = GetEntityObject(Row)
                    objEntityList.Add(objEntity)
                Next
                Return objEntityList
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObject_List: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function
    ''' <summary>
    ''' The field list must stay in step with Update and with GetEntityObject(Row) when a column is
    ''' added. MultiEmpresa is stored as 1 or 0. Id is not sent; the return value comes from
    ''' InsertinBook.
    ''' </summary>
    Public Function Insert(ByVal Conf_Import_SPInfo As CLS_Conf_Import_SPInfo) As Integer
        Try
            If Conf_Import_SPInfo IsNot Nothing Then
                Dim fields As New List(Of CLS_FieldValues)
                With Conf_Import_SPInfo
                    'Inicio de Adaptacion SP'
                    fields.Add(New CLS_FieldValues("Servidor", .Servidor))
                    fields.Add(New CLS_FieldValues("USR", .USR))
                    fields.Add(New CLS_FieldValues("Password", .Password))
                    fields.Add(New CLS_FieldValues("DataBase", .DataBase))
                    fields.Add(New CLS_FieldValues("Service_Name", .Service_Name))
                    fields.Add(New CLS_FieldValues("Puerto", .Puerto))
                    fields.Add(New CLS_FieldValues("Protocolo", .Protocolo))
                    fields.Add(New CLS_FieldValues("Origen", .Origen))
                    fields.Add(New CLS_FieldValues("Paquete", .Paquete))
                    fields.Add(New CLS_FieldValues("Funcion", .Funcion))
                    fields.Add(New CLS_FieldValues("Procedimiento", .Procedimiento))
                    fields.Add(New CLS_FieldValues("MultiEmpresa", If(.MultiEmpresa, 1, 0), FieldType.NumType))
                    fields.Add(New CLS_FieldValues("NombreProyecto", .NomProyecto))
                    fields.Add(New CLS_FieldValues("Id_Proyecto", .Id_Proyecto, FieldType.NumType))
                    fields.Add(New CLS_FieldValues("LicenciaM", .LicenciaM))
                    fields.Add(New CLS_FieldValues("TipoAccion", .TipoAcccion, FieldType.NumType))
                    fields.Add(New CLS_FieldValues("TablaCancelaciones", .TablaCancelaciones))
                    fields.Add(New CLS_FieldValues("PaqueteCSP", .PaqueteCSP))
                    fields.Add(New CLS_FieldValues("FuncionCSP", .FuncionCSP))
                    fields.Add(New CLS_FieldValues("ProcedimientoCSP", .ProcedimientoCSP))
                    fields.Add(New CLS_FieldValues("PaqueteDSP", .PaqueteDSP))
                    fields.Add(New CLS_FieldValues("FuncionDSP", .FuncionDSP))
                    fields.Add(New CLS_FieldValues("ProcedimientoDSP", .ProcedimientoDSP))
                End With
                Return InsertinBook(BookName, fields, Nothing, Me.ConnectionString)
            Else
                Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.Insert: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function
    Public Function Update(ByVal Conf_Import_SPInfo As CLS_Conf_Import_SPInfo) As Integer
        Try
            If Conf_Import_SPInfo IsNot Nothing Then
                Dim fields As New List(Of CLS_FieldValues)
                With Conf_Import_SPInfo
                    'Inicio de adaptacion SP'
                    fields.Add(New CLS_FieldValues("Servidor", .Servidor))
                    fields.Add(New CLS_FieldValues("USR", .USR))
                    fields.Add(New CLS_FieldValues("Password", .Password))
                    fields.Add(New CLS_FieldValues("DataBase", .DataBase))
                    fields.Add(New CLS_FieldValues("Service_Name", .Service_Name))
                    fields.Add(New CLS_FieldValues("Puerto", .Puerto))
                    fields.Add(New CLS_FieldValues("Protocolo", .Protocolo))
                    fields.Add(New CLS_FieldValues("Origen", .Origen))
                    fields.Add(New CLS_FieldValues("Paquete", .Paquete))
                    fields.Add(New CLS_FieldValues("Funcion", .Funcion))
                    fields.Add(New CLS_FieldValues("Procedimiento", .Procedimiento))
                    fields.Add(New CLS_FieldValues("MultiEmpresa", If(.MultiEmpresa, 1, 0), FieldType.NumType))
                    fields.Add(New CLS_FieldValues("NombreProyecto", .NomProyecto))
                    fields.Add(New CLS_FieldValues("Id_Proyecto", .Id_Proyecto, FieldType.NumType))
                    fields.Add(New CLS_FieldValues("LicenciaM", .LicenciaM))
                    fields.Add(New CLS_FieldValues("TipoAccion", .TipoAcccion, FieldType.NumType))
                    fields.Add(New CLS_FieldValues("TablaCancelaciones", .TablaCancelaciones))
                    fields.Add(New CLS_FieldValues("PaqueteCSP", .PaqueteCSP))
                    fields.Add(New CLS_FieldValues("FuncionCSP", .FuncionCSP))
                    fields.Add(New CLS_FieldValues("ProcedimientoCSP", .ProcedimientoCSP))
                    fields.Add(New CLS_FieldValues("PaqueteDSP", .PaqueteDSP))
                    fields.Add(New CLS_FieldValues("FuncionDSP", .FuncionDSP))
                    fields.Add(New CLS_FieldValues("ProcedimientoDSP", .ProcedimientoDSP))
                End With
                ' The row to change is chosen by Conf_Import_SPInfo.Id.
                Return UpdateinBook(BookName, fields, Nothing, Conf_Import_SPInfo.Id, Me.ConnectionString)
            Else
                Throw New Exception("No recibí el parámetro correcto.")
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.Update: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function
    Public Function Delete(ByVal Id As Integer) As Integer
        Return PROCNASA.DataAccess.SqlHelper.ExecuteScalar(String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id), Me.ConnectionString)
    End Function

    ''' <summary>
    ''' Cancellation configurations are the rows with TipoAccion = 1.
    ''' </summary>
    Public Function GetEntityObjectListCancelados(ByVal MultiEmpresa As Integer) As DataTable
        Try
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 and isnull(MultiEmpresa,0)={1} and isnull(TipoAccion,0)=1", HeaderTableName, MultiEmpresa), Me.ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObjectListCancelados: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

    ''' <summary>
    ''' Builds one T-SQL batch that returns a row per day from FhaInicial to FhaFinal inclusive.
    ''' Each row holds the archive invoice count for Origen, joined to the ERP totals in TablaActiva
    ''' (columns FECHAERP and CANTIDADERP).
    ''' </summary>
    Public Function GetgmCant(ByVal FhaInicial As String, ByVal FhaFinal As String, ByVal TablaActiva As String, ByVal Origen As String, ByVal ConnString As String) As DataTable
        Try
            ' The header table is looked up through ConnString, the same database the batch runs
            ' on. This overload does not use Me.ConnectionString.
            Dim objMaestraDAL As New NASA.CONSOFT.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA With {.ConnectionString = ConnString}
            Dim BookName As String = "gMaestra"
            Dim HeaderTableName As String = objMaestraDAL.GetHeaderTableName(BookName)
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("Declare @NumFha as Integer;")
            sb.AppendLine("set @NumFha = 0;")
            ' The day difference sets the loop bound. Start and end two days apart give @NumFha =
            ' 2 and three rows. An end before the start gives a negative bound, no rows, and a
            ' result of Nothing.
            sb.AppendLine(String.Format("select @NumFha = datediff(day,'{0}','{1}');", SqlLiteral(FhaInicial), SqlLiteral(FhaFinal)))
            sb.AppendLine("Create Table TempDate(FechaGM DateTime NOT NULL, CantidadGM Integer NOT NULL);")
            sb.AppendLine("Declare @Fha_N As Date;")
            sb.AppendLine(String.Format("set @Fha_N = '{0}';", SqlLiteral(FhaInicial)))
            sb.AppendLine("DECLARE @intFlag INT;")
            sb.AppendLine("SET @intFlag = 0;")
            sb.AppendLine("WHILE (@intFlag <= @NumFha)")
            sb.AppendLine("BEGIN")
            sb.AppendLine(" Declare @CantGM As Integer;")
            ' DATEADD(dd, 0, DATEDIFF(dd, 0, x)) cuts a datetime back to midnight, so any time on
            ' a day matches that day's @Fha_N.
            sb.AppendLine(String.Format("    select @CantGM = count(*) from {0} where DATEADD(dd, 0, DATEDIFF(dd, 0, FechaFacturacion)) = @Fha_N AND Origen = '{1}'", HeaderTableName, SqlLiteral(Origen)))
            sb.AppendLine("    SET @intFlag = @intFlag + 1;")
            sb.AppendLine("	Insert into TempDate(FechaGM, CantidadGM) Values(@Fha_N, @CantGM);")
            sb.AppendLine("    set @Fha_N = (select DATEADD(DAY, 1, @Fha_N) As DateAdd);")
            sb.AppendLine("END")
            ' ESTATUS is 1 only when both counts are present and equal. A day with no ERP row has
            ' CANTIDADERP NULL and gets 0.
            sb.AppendLine("SELECT *, CONVERT(BIT, CASE WHEN TMP.CANTIDADGM = TMPERP.CANTIDADERP THEN 1 ELSE 0 END) AS ESTATUS FROM TempDate TMP ")
            sb.AppendLine(String.Format("LEFT OUTER JOIN {0} TMPERP", SqlIdentifier(TablaActiva)))
            sb.AppendLine("On DATEADD(dd, 0, DATEDIFF(dd, 0, TMP.FechaGM)) = DateAdd(dd, 0, DateDiff(dd, 0, TMPERP.FECHAERP))")
            ' Days with no ERP row have a NULL FECHAERP. SQL Server sorts NULLs first in ascending
            ' order.
            sb.AppendLine("ORDER BY TMPERP.FECHAERP ASC;")
            sb.AppendLine("DROP TABLE TempDate;")
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sb.ToString(), ConnString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetgmCant: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

    ''' <summary>
    ''' Same daily comparison without an Origen filter. The ERP side comes from the
    ''' COMPROBANTE_DIARIO book's header table, and the batch runs on Me.ConnectionString.
    ''' </summary>
    Public Function GetgmCant(ByVal FhaInicial As String, ByVal FhaFinal As String) As DataTable
        Try
            Dim objMaestraDAL As New NASA.CONSOFT.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            Dim BookName As String = "gMaestra"
            Dim HeaderTableName As String = objMaestraDAL.GetHeaderTableName(BookName)
            Dim TableNameERP As String = objMaestraDAL.GetHeaderTableName("COMPROBANTE_DIARIO")
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("Declare @NumFha as Integer;")
            sb.AppendLine("set @NumFha = 0;")
            sb.AppendLine(String.Format("select @NumFha = datediff(day,'{0}','{1}');", SqlLiteral(FhaInicial), SqlLiteral(FhaFinal)))
            sb.AppendLine("Create Table TempDate(FechaGM DateTime NOT NULL, CantidadGM Integer NOT NULL);")
            sb.AppendLine("Declare @Fha_N As Date;")
            sb.AppendLine(String.Format("set @Fha_N = '{0}';", SqlLiteral(FhaInicial)))
            sb.AppendLine("DECLARE @intFlag INT;")
            sb.AppendLine("SET @intFlag = 0;")
            sb.AppendLine("WHILE (@intFlag <= @NumFha)")
            sb.AppendLine("BEGIN")
            sb.AppendLine(" Declare @CantGM As Integer;")
            sb.AppendLine(String.Format("    select @CantGM = count(*) from {0} where DATEADD(dd, 0, DATEDIFF(dd, 0, FechaFacturacion)) = @Fha_N", HeaderTableName))
            sb.AppendLine("    SET @intFlag = @intFlag + 1;")
            sb.AppendLine("	Insert into TempDate(FechaGM, CantidadGM) Values(@Fha_N, @CantGM);")
            sb.AppendLine("    set @Fha_N = (select DATEADD(DAY, 1, @Fha_N) As DateAdd);")
            sb.AppendLine("END")
            sb.AppendLine("SELECT *, CONVERT(BIT, CASE WHEN TMP.CANTIDADGM = TMPERP.CANTIDADERP THEN 1 ELSE 0 END) AS ESTATUS FROM TempDate TMP ")
            sb.AppendLine(String.Format("LEFT OUTER JOIN {0} TMPERP", TableNameERP))
            sb.AppendLine("On DATEADD(dd, 0, DATEDIFF(dd, 0, TMP.FechaGM)) = DateAdd(dd, 0, DateDiff(dd, 0, TMPERP.FECHAERP))")
            sb.AppendLine("ORDER BY TMPERP.FECHAERP ASC;")
            sb.AppendLine("DROP TABLE TempDate;")
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sb.ToString(), Me.ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetgmCant: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

    ''' <summary>
    ''' No return type is declared, so this returns Object: a DataTable, or Nothing when no rows
    ''' come back.
    ''' </summary>
    Public Function GetNewgmCant(ByVal FhaInicial As String, ByVal FhaFinal As String)
        Try
            Dim objMaestraDAL As New NASA.CONSOFT.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            Dim BookName As String = "gMaestra"
            Dim HeaderTableName As String = objMaestraDAL.GetHeaderTableName(BookName)
            Dim TableNameERP As String = objMaestraDAL.GetHeaderTableName("COMPROBANTE_DIARIO")
            Dim sb As New System.Text.StringBuilder
            ' Drops a TempDate table left by an earlier batch that stopped before its final DROP,
            ' so the CREATE below does not fail on an existing name. TempDate is an ordinary table
            ' in dbo, shared by every caller on the database.
            sb.AppendLine("IF OBJECT_ID (N'dbo.TempDate', N'U') IS NOT NULL  BEGIN")
            sb.AppendLine("	DROP TABLE TempDate;")
            sb.AppendLine("END")
            sb.AppendLine("Declare @NumFha as Integer;")
            sb.AppendLine("set @NumFha = 0;")
            sb.AppendLine(String.Format("select @NumFha = datediff(day,'{0}','{1}');", SqlLiteral(FhaInicial), SqlLiteral(FhaFinal)))
            sb.AppendLine("Create Table TempDate(FechaGM DateTime NOT NULL, CantidadGM Integer NOT NULL);")
            sb.AppendLine("Declare @Fha_N As Date;")
            sb.AppendLine(String.Format("set @Fha_N = '{0}';", SqlLiteral(FhaInicial)))
            sb.AppendLine("DECLARE @intFlag INT;")
            sb.AppendLine("SET @intFlag = 0;")
            sb.AppendLine("WHILE (@intFlag <= @NumFha)")
            sb.AppendLine("BEGIN")
            sb.AppendLine(" Declare @CantGM As Integer;")
            sb.AppendLine(String.Format("    select @CantGM = count(*) from {0} where DATEADD(dd, 0, DATEDIFF(dd, 0, FechaFacturacion)) = @Fha_N", HeaderTableName))
            sb.AppendLine("    SET @intFlag = @intFlag + 1;")
            sb.AppendLine("	  Insert into TempDate(FechaGM, CantidadGM) Values(@Fha_N, @CantGM);")
            sb.AppendLine("    set @Fha_N = (select DATEADD(DAY, 1, @Fha_N) As DateAdd);")
            sb.AppendLine("END")
            ' ISNULL turns a missing ERP match into 0. A day with no archive invoices and no ERP
            ' row therefore compares 0 = 0 and gets ESTATUS 1.
            sb.AppendLine("SELECT ISNULL(TMP.FechaGM, NULL) AS [FechaGM], SUM(ISNULL(TMP.CantidadGM, 0)) AS [CantidadGM], SUM(ISNULL(TMPERP.CANTIDAD, 0)) AS [CANTIDADERP], CONVERT(BIT, CASE WHEN SUM(ISNULL(TMP.CANTIDADGM, 0)) = SUM(ISNULL(TMPERP.CANTIDAD, 0)) THEN 1 ELSE 0 END) AS ESTATUS FROM TempDate TMP")
            sb.AppendLine(String.Format("LEFT OUTER JOIN {0} TMPERP", TableNameERP))
            sb.AppendLine("On DATEADD(dd, 0, DATEDIFF(dd, 0, TMP.FECHAGM)) = DateAdd(dd, 0, DateDiff(dd, 0, TMPERP.FECHA))")
            sb.AppendLine("GROUP BY TMP.FechaGM")
            sb.AppendLine("ORDER BY TMP.FechaGM ASC;")
            sb.AppendLine("DROP TABLE TempDate;")
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sb.ToString(), Me.ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetNewgmCant: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

    ''' <summary>
    ''' Counts are computed separately for each day instead of through a join. The archive side
    ''' counts Clientes and Proveedores rows with NUM_DOC &gt; 0. The ERP side sums CANTIDAD for
    ''' Clientes, Proveedores and Acreedores.
    ''' </summary>
    Public Function GetNewgmCant_v2(ByVal FhaInicial As String, ByVal FhaFinal As String)
        Try
            Dim objMaestraDAL As New NASA.CONSOFT.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            Dim BookName As String = "gMaestra"
            Dim HeaderTableName As String = objMaestraDAL.GetHeaderTableName(BookName)
            Dim TableNameERP As String = objMaestraDAL.GetHeaderTableName("COMPROBANTE_DIARIO")
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("IF OBJECT_ID (N'dbo.TempDate', N'U') IS NOT NULL  BEGIN")
            sb.AppendLine("	DROP TABLE TempDate;")
            sb.AppendLine("END")
            sb.AppendLine("Declare @NumFha as Integer;")
            sb.AppendLine("set @NumFha = 0;")
            sb.AppendLine(String.Format("select @NumFha = datediff(day,'{0}','{1}');", SqlLiteral(FhaInicial), SqlLiteral(FhaFinal)))
            sb.AppendLine("Create Table TempDate(FechaGM DateTime NOT NULL, CantidadGM Integer NOT NULL, CANTIDADERP Integer NOT NULL, ESTATUS BIT NOT NULL);")
            sb.AppendLine("Declare @Fha_N As Date;")
            sb.AppendLine(String.Format("set @Fha_N = '{0}';", SqlLiteral(FhaInicial)))
            sb.AppendLine("DECLARE @intFlag INT;")
            sb.AppendLine("SET @intFlag = 0;")
            sb.AppendLine("    DECLARE @CONTGM AS INTEGER")
            sb.AppendLine("    DECLARE @CONTERP AS INTEGER")
            sb.AppendLine("    DECLARE @ESTATUS AS BIT")
            sb.AppendLine("WHILE (@intFlag <= @NumFha)")
            sb.AppendLine("BEGIN")
            sb.AppendLine("    SET @CONTGM = 0")
            sb.AppendLine("    SET @CONTERP = 0")
            sb.AppendLine("    SET @ESTATUS = 0")
            sb.AppendLine(String.Format("    SELECT @CONTGM = count(*) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fechafacturacion)) = @Fha_N and (origen = 'Clientes' OR Origen = 'Proveedores') AND NUM_DOC > 0;", HeaderTableName))
            ' ISNULL makes a day with no ERP rows 0 instead of NULL. A day that is empty on both
            ' sides therefore gets ESTATUS 1.
            sb.AppendLine(String.Format("    SELECT @CONTERP = ISNULL(SUM(CANTIDAD), 0) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fecha)) = @Fha_N and (ORIGEN = 'Clientes' OR ORIGEN = 'Proveedores' OR ORIGEN = 'Acreedores') And NUM_DOC > 0", TableNameERP))
            sb.AppendLine("    IF @CONTGM = @CONTERP BEGIN")
            sb.AppendLine("      SET @ESTATUS = 1")
            sb.AppendLine("    END")
            sb.AppendLine("	  INSERT INTO TempDate(FechaGM, CantidadGM, CANTIDADERP, ESTATUS) VALUES(@Fha_N, @CONTGM, @CONTERP, @ESTATUS);")
            sb.AppendLine("    SET @intFlag = @intFlag + 1;")
            sb.AppendLine("    set @Fha_N = (select DATEADD(DAY, 1, @Fha_N) As DateAdd);")
            sb.AppendLine("END")
            sb.AppendLine("SELECT * FROM TempDate;")
            sb.AppendLine("DROP TABLE TempDate;")
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sb.ToString(), Me.ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetNewgmCant: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

    ''' <summary>
    ''' Same day loop as GetNewgmCant_v2, split by origin. ERP Acreedores are counted with
    ''' Proveedores. No ESTATUS column is produced, so the caller compares the pairs.
    ''' </summary>
    Public Function GetNewgmCantDET(ByVal FhaInicial As String, ByVal FhaFinal As String)
        Try
            Dim objMaestraDAL As New NASA.CONSOFT.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA
            Dim BookName As String = "gMaestra"
            Dim HeaderTableName As String = objMaestraDAL.GetHeaderTableName(BookName)
            Dim TableNameERP As String = objMaestraDAL.GetHeaderTableName("COMPROBANTE_DIARIO")
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("IF OBJECT_ID (N'dbo.TempDate', N'U') IS NOT NULL  BEGIN")
            sb.AppendLine("	DROP TABLE TempDate;")
            sb.AppendLine("END")
            sb.AppendLine("Declare @NumFha as Integer;")
            sb.AppendLine("set @NumFha = 0;")
            sb.AppendLine(String.Format("select @NumFha = datediff(day,'{0}','{1}');", SqlLiteral(FhaInicial), SqlLiteral(FhaFinal)))
            sb.AppendLine("CREATE TABLE TempDate(FechaGM DateTime NOT NULL, CantidadGMC INTEGER NOT NULL, CantidadGMP INTEGER NOT NULL, CCantidadERP INTEGER NOT NULL, PCantidadERP INTEGER NOT NULL);")
            sb.AppendLine("Declare @Fha_N As Date;")
            sb.AppendLine(String.Format("set @Fha_N = '{0}';", SqlLiteral(FhaInicial)))
            sb.AppendLine("DECLARE @intFlag INT;")
            sb.AppendLine("SET @intFlag = 0;")
            sb.AppendLine("DECLARE @CONTGMC AS INTEGER")
            sb.AppendLine("DECLARE @CONTGMP AS INTEGER")
            sb.AppendLine("DECLARE @CONTERPC AS INTEGER")
            sb.AppendLine("DECLARE @CONTERPP AS INTEGER")
            sb.AppendLine("WHILE (@intFlag <= @NumFha)")
            sb.AppendLine("BEGIN")
            sb.AppendLine("     SET @CONTGMC = 0")
            sb.AppendLine("     SET @CONTGMP = 0")
            sb.AppendLine("     SET @CONTERPC = 0")
            sb.AppendLine("     SET @CONTERPP = 0")
            sb.AppendLine(String.Format("    SELECT @CONTGMC = count(*) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fechafacturacion)) = @Fha_N and origen = 'Clientes' AND NUM_DOC > 0;", HeaderTableName))
            sb.AppendLine(String.Format("    SELECT @CONTGMP = count(*) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fechafacturacion)) = @Fha_N and Origen = 'Proveedores' AND NUM_DOC > 0;", HeaderTableName))
            sb.AppendLine(String.Format("    SELECT @CONTERPC = ISNULL(SUM(CANTIDAD), 0) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fecha)) = @Fha_N and ORIGEN = 'Clientes' And NUM_DOC > 0;", TableNameERP))
            sb.AppendLine(String.Format("    SELECT @CONTERPP = ISNULL(SUM(CANTIDAD), 0) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fecha)) = @Fha_N and (ORIGEN = 'Proveedores' OR ORIGEN = 'Acreedores') And NUM_DOC > 0;", TableNameERP))
            sb.AppendLine("	   INSERT INTO TempDate(FechaGM, CantidadGMC, CantidadGMP, CCantidadERP, PCantidadERP) VALUES(@Fha_N, @CONTGMC, @CONTGMP, @CONTERPC, @CONTERPP);")
            sb.AppendLine("     SET @intFlag = @intFlag + 1;")
            sb.AppendLine("     set @Fha_N = (select DATEADD(DAY, 1, @Fha_N) As DateAdd);")
            sb.AppendLine("END")
            sb.AppendLine("SELECT * FROM TempDate;")
            sb.AppendLine("DROP TABLE TempDate;")
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sb.ToString(), Me.ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.GetNewgmCant: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

    ''' <summary>
    ''' Marks archive rows as cancelled (EstatusSAT and CANCELADO set to 1, change dates and user
    ''' stamped) when their UUID appears in TablaActiva.FACT_UUID. Rows already cancelled are
    ''' matched again, and their dates are overwritten.
    ''' </summary>
    Public Function SetEstatusgMaestra(ByVal TablaActiva As String, ByVal ConnString As String) As DataTable
        Try
            Dim objMaestraDAL As New NASA.CONSOFT.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA With {.ConnectionString = ConnString}
            Dim BookName As String = "gMaestra"
            Dim HeaderTableName As String = objMaestraDAL.GetHeaderTableName(BookName)
            Dim sb As New System.Text.StringBuilder
            Dim sb1 As New System.Text.StringBuilder
            sb.AppendLine("UPDATE GM")
            sb.AppendLine("SET")
            sb.AppendLine("GM.EstatusSAT = 1,")
            sb.AppendLine("GM.CANCELADO = 1,")
            sb.AppendLine("GM.FechaCambioEstatus = GETDATE(),")
            sb.AppendLine("GM.ULTIMOUSR = 'NASA',")
            sb.AppendLine("GM.FHA_CAMBIO = GETDATE()")
            sb.AppendLine("FROM")
            sb.AppendLine(String.Format("{0} TMP", SqlIdentifier(TablaActiva)))
            sb.AppendLine("INNER JOIN")
            sb.AppendLine(String.Format("{0} GM", HeaderTableName))
            sb.AppendLine("ON GM.UUID = TMP.FACT_UUID")
            ' The update must run before the report query, so the report shows the new status
            ' values. The two statements are separate calls and do not share a transaction.
            PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(sb.ToString(), ConnString)
            ' The RIGHT JOIN keeps every UUID from TablaActiva. A UUID with no archive row gets
            ' NULL archive columns and the "not found" message. "Registro actualizado" only means
            ' a match was found.
            sb1.AppendLine("Select TMP.FACT_UUID as UUID, GM.RFCEmisor, GM.RazonSocialEmisor, GM.RFCReceptor, GM.RazonSocialReceptor, GM.FechaFacturacion, GM.FechaTimbrado, GM.Total, GM.TipoComprobante,GM.ESTATUSSAT,GM.CANCELADO, CASE WHEN GM.UUID IS NULL THEN 'No se encontró en Guardata' ELSE 'Registro actualizado' END As Mensaje ")
            sb1.AppendLine(String.Format("From {0} GM", HeaderTableName))
            sb1.AppendLine("RIGHT JOIN")
            sb1.AppendLine(String.Format("{0} TMP", SqlIdentifier(TablaActiva)))
            sb1.AppendLine("On GM.UUID = TMP.FACT_UUID;")
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sb1.ToString(), ConnString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.SetEstatusgMaestra: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function

    ''' <summary>
    ''' Mode 1 (OptionPackage = 1) loads cancelled UUIDs from the Oracle function into the new table
    ''' TablaActiva. It then marks the matching archive rows as cancelled and returns the per-UUID
    ''' report. Mode 0 saves each cursor row as a COMPROBANTE_DIARIO daily total for Origen. Only 0
    ''' and 1 have a defined path.
    ''' </summary>
    Public Function GetComprobantesOracle_SP(ByVal OptionPackage As Integer, ByVal FHAINI As Integer, ByVal FHAFIN As Integer, ByVal RFC As String, ByVal m_Servidor As String, ByVal m_protocolo As String, ByVal m_puerto As String, ByVal m_Service_Name As String, ByVal m_database As String, ByVal m_usuario As String, ByVal m_password As String, ByVal PaqueteOracle As String, ByVal FuncionOracle As String, ByVal TipoComprobante As String, ByVal TablaActiva As String, ByVal Origen As String, ByVal NewConnString As String) As DataTable
        Dim ds As New DataSet
        Dim ods As New DataSet
        Dim dataTableEmpty As New DataTable
        Dim StrCon_NewGuardata As String = NewConnString
        Dim sqlCon_NewGuardata As SqlConnection
        Dim Query As String = String.Empty
        If OptionPackage = 1 Then
            ' In mode 1 the working table is created before the Try, so a failure here (for
            ' example a table of that name already existing) reaches the caller instead of
            ' returning an empty table. FACT_UUID is its primary key, so each UUID can be stored
            ' only once.
            Query = String.Format("CREATE TABLE [dbo].{0} ([FACT_UUID] [nvarchar](100) Not NULL PRIMARY KEY ([FACT_UUID]))", SqlIdentifier(TablaActiva))
        End If
        If Not String.IsNullOrEmpty(Query) Then
            PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(Query.ToString(), StrCon_NewGuardata)
        End If
        sqlCon_NewGuardata = New SqlConnection(StrCon_NewGuardata)
        sqlCon_NewGuardata.Open()
        Dim objMaestraDAL As New NASA.CONSOFT.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA With {.ConnectionString = StrCon_NewGuardata}
        Dim BookName_ComprobanteDiario As String = "COMPROBANTE_DIARIO"
        Dim HeaderTableName_ComprobanteDiario As String = objMaestraDAL.GetHeaderTableName(BookName_ComprobanteDiario)
        Dim BookIdComprobanteDiario As Integer = objMaestraDAL.GetBookIdbyTableName(HeaderTableName_ComprobanteDiario)
        ' In mode 1 this reads the new, empty table only to get its schema. In mode 0 it reads the
        ' existing COMPROBANTE_DIARIO rows for Origen between FHAINI and FHAFIN.
        Dim Sqladapter As New SqlDataAdapter(String.Format("SELECT * FROM {0}", If(OptionPackage = 1, SqlIdentifier(TablaActiva), String.Format("{0} WHERE ORIGEN = '{1}' AND DATEADD(dd, 0, DATEDIFF(dd, 0, FECHA)) BETWEEN '{2}' AND '{3}'", HeaderTableName_ComprobanteDiario, SqlLiteral(Origen), FHAINI, FHAFIN))), sqlCon_NewGuardata)
        ' AddWithKey copies the primary key into the DataSet. SqlCommandBuilder needs it to build
        ' the update and delete commands. It also makes Rows.Add reject a repeated FACT_UUID from
        ' the cursor; the per-row Catch then skips that row.
        Sqladapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        Dim UltimoFolio As Integer = PROCNASA.DataAccess.SqlHelper.ExecuteScalar("SELECT FOL_ACT FROM dbCONF_BLOQ WHERE DES_BLOQ = 'COMPROBANTE_DIARIO' AND ESTATUS = 'A';", Me.ConnectionString)
        Dim builder As New SqlCommandBuilder(Sqladapter)
        Sqladapter.InsertCommand = builder.GetInsertCommand()
        Sqladapter.UpdateCommand = builder.GetUpdateCommand()
        Sqladapter.DeleteCommand = builder.GetDeleteCommand()
        ' Filling comes before the Oracle call so that ds already holds the table and schema that
        ' NewRow uses below.
        Sqladapter.Fill(ds, If(OptionPackage = 1, TablaActiva, HeaderTableName_ComprobanteDiario))
        Try
            Dim cn As OracleConnection = New OracleConnection(String.Format("Data Source= (DESCRIPTION = (ADDRESS = (PROTOCOL = {0})(HOST = {1})(PORT = {2}))(CONNECT_DATA = (SERVICE_NAME = {3})));User Id = {4}; Password = {5}; Connection Timeout=60;", m_protocolo, m_Servidor, m_puerto, m_Service_Name, m_usuario, m_password))
            cn.Open()
            Dim cm As OracleCommand = New OracleCommand()
            cm.Connection = cn
            ' The call target is database (schema), package and function joined with dots.
            cm.CommandText = String.Format("{0}.{1}.{2}", m_database, PaqueteOracle, FuncionOracle)
            cm.CommandType = CommandType.StoredProcedure
            ' With BindByName the P_ parameters are matched to the Oracle function by name, not by
            ' position. They must keep the names the function declares.
            cm.BindByName = True
            cm.Parameters.Add(New OracleParameter("P_FECHAINI", OracleDbType.Decimal)).Value = FHAINI
            cm.Parameters.Add(New OracleParameter("P_FECHAFIN", OracleDbType.Decimal)).Value = FHAFIN
            cm.Parameters.Add(New OracleParameter("P_RFC", OracleDbType.Varchar2)).Value = RFC
            ' The function's return value is a REF CURSOR. The adapter fills its rows into ods.
            Dim p_cursor As OracleParameter = cm.Parameters.Add("v_Return ", OracleDbType.RefCursor)
            p_cursor.Direction = ParameterDirection.ReturnValue
            Dim adapter As New OracleDataAdapter(cm)
            Try
                adapter.MissingMappingAction = MissingMappingAction.Passthrough
                adapter.Fill(ods, If(OptionPackage = 1, TablaActiva, HeaderTableName_ComprobanteDiario))
                If ods.Tables(0) IsNot Nothing Then
                    If ods.Tables(0).Rows.Count > 0 Then
                        Dim nwr As DataRow
                        Dim objData_ComprobanteDiarioBAL As New CLS_COMPROBANTE_DIARIO_BAL
                        For Each fila As DataRow In ods.Tables(0).Rows
                            ' A failure on one cursor row (unreadable FECHA or CANTIDAD, duplicate
                            ' UUID, a failed Save) is swallowed, and the loop goes on with the
                            ' next row.
                            Try
                                If OptionPackage = 0 Then
                                    Dim objData_tmpComprobanteDiario As New CLS_COMPROBANTE_DIARIO_Info
                                    ' FECHA is read as a digit string in year-month-day order:
                                    ' characters 1-4, 5-6 and 7-8. CLAVE is the first letter of
                                    ' Origen, an underscore, then those parts with month and day
                                    ' zero-padded. Month 7 and day 4 become "07" and "04", and
                                    ' Origen "Clientes" gives the prefix "C_".
                                    Dim largo As String = CStr(fila("FECHA"))
                                    Dim Anio As Integer = Mid(largo, 1, 4)
                                    Dim Mes As Integer = Mid(largo, 5, 2)
                                    Dim Dia As Integer = Mid(largo, 7, 2)
                                    With objData_tmpComprobanteDiario
                                        .Id = 0
                                        .FECHA = largo
                                        .CANTIDAD = CDbl(fila("CANTIDAD"))
                                        .CLAVE = String.Format("{0}_{1}{2}{3}", Mid(Origen, 1, 1), Anio, Mes.ToString("0#"), Dia.ToString("0#"))
                                        .ORIGEN = Origen
                                    End With
                                    objData_ComprobanteDiarioBAL.Save(objData_tmpComprobanteDiario)
                                Else
                                    ' Mode 1 only adds the row in memory. Nothing reaches SQL
                                    ' Server until Sqladapter.Update below.
                                    nwr = ds.Tables(If(OptionPackage = 1, TablaActiva, HeaderTableName_ComprobanteDiario)).NewRow
                                    nwr("FACT_UUID") = fila("FACT_UUID")
                                    ds.Tables(If(OptionPackage = 1, TablaActiva, HeaderTableName_ComprobanteDiario)).Rows.Add(nwr)
                                End If
                            Catch ex As Exception

                            End Try
                        Next
                        If OptionPackage = 1 Then
                            ' Once the connection has a pending local transaction, SqlClient
                            ' refuses to run a command that is not enlisted in it. That is why all
                            ' three generated commands get it. Either every UUID is inserted or
                            ' none is.
                            Dim Update1Transaction As SqlTransaction = sqlCon_NewGuardata.BeginTransaction()
                            Sqladapter.InsertCommand.Transaction = Update1Transaction
                            Sqladapter.UpdateCommand.Transaction = Update1Transaction
                            Sqladapter.DeleteCommand.Transaction = Update1Transaction
                            Try
                                Sqladapter.Update(ds, TablaActiva)
                                Update1Transaction.Commit()
                            Catch ex As Exception
                                ' On failure the inserted UUIDs are rolled back and the working
                                ' table is dropped.
                                Update1Transaction.Rollback()
                                DeteleTableTemp(TablaActiva)
                                cn.Close()
                                sqlCon_NewGuardata.Close()
                            End Try
                        End If
                        Dim EstatusGm_Dt As New DataTable
                        If OptionPackage = 0 Then
                            EstatusGm_Dt = Nothing
                        Else
                            ' Mode 1 returns the cancellation report. Mode 0 always returns
                            ' Nothing, even after its rows were saved.
                            EstatusGm_Dt = SetEstatusgMaestra(TablaActiva, StrCon_NewGuardata)
                        End If

                        If EstatusGm_Dt IsNot Nothing AndAlso EstatusGm_Dt.Rows.Count > 0 Then
                            Return EstatusGm_Dt
                        Else
                            Return Nothing
                        End If
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                ' Any failure after the Oracle connection opened ends with an empty DataTable (no
                ' columns) rather than Nothing. Callers can tell an error from a run that found no
                ' rows, which returns Nothing.
                cn.Close()
                If OptionPackage = 1 Then
                    DeteleTableTemp(TablaActiva)
                End If
                Return dataTableEmpty
            End Try
        Catch ex As Exception
            If OptionPackage = 1 Then
                DeteleTableTemp(TablaActiva)
            End If
            Return dataTableEmpty
        End Try
    End Function
    Public Function DeteleTableTemp(ByVal TablaActiva As String) As Integer
        Try
            Dim sb As New System.Text.StringBuilder

            ' The bracketed name is placed inside an N'' literal, so quotes are doubled after
            ' bracketing. "a'b" becomes N'dbo.[a''b]'. Errors are swallowed, and the method
            ' returns 0.
            sb.AppendLine(String.Format("If OBJECT_ID (N'dbo.{0}', N'U') IS NOT NULL  BEGIN", SqlLiteral(SqlIdentifier(TablaActiva))))
            sb.AppendLine(String.Format("DROP TABLE {0}", SqlIdentifier(TablaActiva)))
            sb.AppendLine("END")
            Return PROCNASA.DataAccess.SqlHelper.ExecuteScalar(sb.ToString(), Me.ConnectionString)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Calls the Oracle function and returns its cursor rows without saving anything. On failure it
    ''' shows the message in a MessageBox, drops TablaActiva and returns an empty DataTable.
    ''' </summary>
    Public Function GetComprobantesOracle_SP_TEST(ByVal OptionPackage As Integer, ByVal FHAINI As Integer, ByVal FHAFIN As Integer, ByVal RFC As String, ByVal m_Servidor As String, ByVal m_protocolo As String, ByVal m_puerto As String, ByVal m_Service_Name As String, ByVal m_database As String, ByVal m_usuario As String, ByVal m_password As String, ByVal PaqueteOracle As String, ByVal FuncionOracle As String, ByVal TipoComprobante As String, ByVal TablaActiva As String) As DataTable
        Dim ds As New DataSet
        Dim dataTableEmpty As New DataTable
        Try
            Dim cn As OracleConnection = New OracleConnection(String.Format("Data Source= (DESCRIPTION = (ADDRESS = (PROTOCOL = {0})(HOST = {1})(PORT = {2}))(CONNECT_DATA = (SERVICE_NAME = {3})));User Id = {4}; Password = {5}; Connection Timeout=60;", m_protocolo, m_Servidor, m_puerto, m_Service_Name, m_usuario, m_password))
            cn.Open()

            Dim cm As OracleCommand = New OracleCommand()
            cm.Connection = cn
            cm.CommandText = String.Format("{0}.{1}.{2}", m_database, PaqueteOracle, FuncionOracle) 'NOMBRE DEL PAQUETE, FUNCION
            cm.CommandType = CommandType.StoredProcedure
            cm.BindByName = True
            cm.Parameters.Add(New OracleParameter("P_FECHAINI", OracleDbType.Decimal)).Value = FHAINI
            cm.Parameters.Add(New OracleParameter("P_FECHAFIN", OracleDbType.Decimal)).Value = FHAFIN
            cm.Parameters.Add(New OracleParameter("P_RFC", OracleDbType.Varchar2)).Value = RFC

            Dim p_cursor As OracleParameter = cm.Parameters.Add("v_Return ", OracleDbType.RefCursor)
            p_cursor.Direction = ParameterDirection.ReturnValue

            Dim adapter As New OracleDataAdapter(cm)
            Try
                adapter.MissingMappingAction = MissingMappingAction.Passthrough
                adapter.Fill(ds, TablaActiva)

                If ds.Tables(0) IsNot Nothing Then
                    Return ds.Tables(0)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                cn.Close()
                MessageBox.Show(ex.Message.ToString())
                DeteleTableTemp(TablaActiva)
                Return dataTableEmpty
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString())
            DeteleTableTemp(TablaActiva)
            Return dataTableEmpty
        End Try
    End Function
End Class
End Namespace
