Option Explicit On
Imports WeldaTor.EntityObjects
Imports System.Text
Imports Oracle.ManagedDataAccess.Client
Imports System.Data.SqlClient
Imports System.Data
Imports System.Windows.Forms
Imports WeldaTor.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer

Namespace DataLayer
    Partial Public Class CLS_gConf_Import_SPDAL

        Public Const BookName As String = "Conf_Import_SP"
        Public HeaderTableName As String = ""

        Private m_ConnectionString As String
        Public Property ConnectionString As String
            Get
                Return m_ConnectionString
            End Get
            Set(value As String)
                m_ConnectionString = value
            End Set
        End Property

        ''' <summary>
        ''' Without a global config that holds a non-empty system connection string,
        ''' ConnectionString and HeaderTableName stay empty. Every query built on HeaderTableName
        ''' then has no table name.
        ''' HeaderTableName is resolved only when a global configuration with a system connection string
        ''' exists. Otherwise it stays "" and the queries here have no table name.
        ''' </summary>
        Public Sub New()
            If Not LORVAVEX.PROCNASA.[GLOBAL].CONFIG Is Nothing AndAlso Not String.IsNullOrEmpty(LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString) Then
                ConnectionString = LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString
                Dim BMA As New eBook.DataLayer.CLS_MAESTRA
                HeaderTableName = BMA.GetHeaderTableName(BookName)
            End If
        End Sub

        ''' <summary>
        ''' This returns only live rows with NUM_DOC &gt; 0, since Delete negates NUM_DOC. It
        ''' returns the table when it has rows and Nothing otherwise. On an empty result the
        ''' function reaches its end without a Return.
        ''' </summary>
        Public Function GetEntityObject() As DataTable
            Try
                Dim strQuery As String = String.Empty
                ' Only rows with NUM_DOC > 0 are returned, which leaves out rows removed by Delete.
                ' Returns Nothing when no row matches.
                strQuery = String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0", HeaderTableName)

                Dim dtEntity As DataTable = SqlHelper.ExecuteDatatable(strQuery, ConnectionString)

                If Not dtEntity Is Nothing Then
                    If dtEntity.Rows.Count > 0 Then
                        Return dtEntity
                    End If
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                ' Errors are rethrown as a new Exception whose message starts with the method name.
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObject: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        ''' <summary>
        ''' A null column leaves the entity's default value in place. Column NombreProyecto maps to
        ''' NomProyecto. Insert and Update write the same pairs
        ''' back, so a new column has to be added in all three places.
        ''' Row must contain every column read below; a missing column makes Row.Item throw. DBNull
        ''' values leave the entity's default in place.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_Conf_Import_SPInfo
            Try
                If Row Is Nothing Then
                    Throw New Exception("No recibí los datos para llenar el objeto entidad.")
                End If

                Dim Entity As New CLS_Conf_Import_SPInfo

                If Not Row Is Nothing Then
                    'Inicio de aganacion Sp'
                    With Entity
                        If Not IsDBNull(Row("Num_Doc")) Then .Id = CInt(Row("Num_Doc"))
                        If Not IsDBNull(Row("Servidor")) Then .Servidor = CStr(Row("Servidor"))
                        If Not IsDBNull(Row("USR")) Then .USR = CStr(Row("USR"))
                        If Not IsDBNull(Row("Password")) Then .Password = CStr(Row("Password"))
                        If Not IsDBNull(Row("DataBase")) Then .DataBase = CStr(Row("DataBase"))
                        If Not IsDBNull(Row("Service_Name")) Then .Service_Name = CStr(Row("Service_Name"))
                        If Not IsDBNull(Row("Puerto")) Then .Puerto = CStr(Row("Puerto"))
                        If Not IsDBNull(Row("Protocolo")) Then .Protocolo = CStr(Row("Protocolo"))
                        If Not IsDBNull(Row("Origen")) Then .Origen = CStr(Row("Origen"))
                        If Not IsDBNull(Row("Paquete")) Then .Paquete = CStr(Row("Paquete"))
                        If Not IsDBNull(Row("Funcion")) Then .Funcion = CStr(Row("Funcion"))
                        If Not IsDBNull(Row("Procedimiento")) Then .Procedimiento = CStr(Row("Procedimiento"))
                        ' Insert and Update store MultiEmpresa as 1 or 0, and CBool reads any
                        ' non-zero number as True.
                        If Not IsDBNull(Row("MultiEmpresa")) Then .MultiEmpresa = CBool(Row("MultiEmpresa"))
                        If Not IsDBNull(Row("NombreProyecto")) Then .NomProyecto = CStr(Row("NombreProyecto"))
                        If Not IsDBNull(Row("Id_Proyecto")) Then .Id_Proyecto = CInt(Row("Id_Proyecto"))
                        If Not IsDBNull(Row("LicenciaM")) Then .LicenciaM = CStr(Row("LicenciaM"))
                        If Not IsDBNull(Row("TipoAccion")) Then .TipoAccion = CInt(Row("TipoAccion"))
                        If Not IsDBNull(Row("TablaCancelaciones")) Then .TablaCancelaciones = CStr(Row("TablaCancelaciones"))
                        If Not IsDBNull(Row("PaqueteCSP")) Then .PaqueteCSP = CStr(Row("PaqueteCSP"))
                        If Not IsDBNull(Row("FuncionCSP")) Then .FuncionCSP = CStr(Row("FuncionCSP"))
                        If Not IsDBNull(Row("ProcedimientoCSP")) Then .ProcedimientoCSP = CStr(Row("ProcedimientoCSP"))
                        If Not IsDBNull(Row("PaqueteDSP")) Then .PaqueteDSP = CStr(Row("PaqueteDSP"))
                        If Not IsDBNull(Row("FuncionDSP")) Then .FuncionDSP = CStr(Row("FuncionDSP"))
                        If Not IsDBNull(Row("ProcedimientoDSP")) Then .ProcedimientoDSP = CStr(Row("ProcedimientoDSP"))
                    End With
                End If

                Return Entity
            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObject: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        ''' <summary>
        ''' This returns an empty entity, not Nothing, when the Id matches no live row. An Id of 0
        ''' or below never matches, because of NUM_DOC &gt; 0.
        ''' Returns an empty entity, not Nothing, when no row matches. An Id of zero or below can never
        ''' match because of NUM_DOC &gt; 0.
        ''' </summary>
        Public Function GetEntityObject(ByVal Id As Integer) As CLS_Conf_Import_SPInfo
            Try
                Dim strQuery As String = String.Empty
                strQuery = String.Format("SELECT * FROM {0} WHERE NUM_DOC = {1} AND NUM_DOC > 0", HeaderTableName, Id)

                Dim dtEntity As DataTable = SqlHelper.ExecuteDatatable(strQuery, ConnectionString)
                Dim Entity As New CLS_Conf_Import_SPInfo

                If Not dtEntity Is Nothing AndAlso dtEntity.Rows.Count > 0 Then
                    Entity = GetEntityObject(dtEntity.Rows(0))
                End If

                Return Entity
            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObject: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        ''' <summary>
        ''' NULL in MultiEmpresa or TipoAccion counts as 0, so rows with no TipoAccion fall in this
        ''' list. GetEntityObjectListCancelados uses TipoAccion 1.
        ''' TipoAccion 0 (or NULL) selects import configurations, and TipoAccion 1 selects cancellation
        ''' ones. A NULL MultiEmpresa counts as 0. Returns Nothing, not an empty table, when nothing
        ''' matches.
        ''' </summary>
        Public Function GetEntityObjectList(ByVal MultiEmpresa As Integer) As DataTable
            Try
                Dim strQuery As String = String.Empty
                strQuery = String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 and isnull(MultiEmpresa,0)={1} and isnull(TipoAccion,0)=0", HeaderTableName, MultiEmpresa)

                Dim dtEntity As DataTable = SqlHelper.ExecuteDatatable(strQuery, ConnectionString)

                If Not dtEntity Is Nothing Then
                    If dtEntity.Rows.Count > 0 Then
                        Return dtEntity
                    End If
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObjectList: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        ''' <summary>
        ''' This uses the same filter as GetEntityObjectList and maps the rows to entities. Nothing
        ''' comes back both for a null table and for zero rows.
        ''' Same filter as GetEntityObjectList, mapped to entities. Returns Nothing rather than an empty
        ''' list when nothing matches.
        ''' </summary>
        Public Function GetEntityObject_List(ByVal Multiempresa As Integer) As List(Of CLS_Conf_Import_SPInfo)
            Try

                Dim lstConf_Import_SP As New List(Of CLS_Conf_Import_SPInfo)
                Dim Entity As New CLS_Conf_Import_SPInfo

                Dim strQuery As String = String.Empty
                strQuery = String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 and isnull(MultiEmpresa,0)={1} and isnull(TipoAccion,0)=0", HeaderTableName, Multiempresa)
                Dim dtConf_Import_SP As DataTable = SqlHelper.ExecuteDatatable(strQuery, ConnectionString)

                If Not dtConf_Import_SP Is Nothing Then
                    If dtConf_Import_SP.Rows.Count > 0 Then
                        For Each Row As DataRow In dtConf_Import_SP.Rows
                            Entity = GetEntityObject(Row)
                            lstConf_Import_SP.Add(Entity)
                        Next

                        If Not lstConf_Import_SP Is Nothing Then
                            If lstConf_Import_SP.Count > 0 Then
                                'proceso alguna validacion
                            Else
                                'el arreglo está vacío, por lo que no hay nada q procesar
                            End If
                        End If

                        Return lstConf_Import_SP
                    End If
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObject_List: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        ''' <summary>
        ''' inserta un nuevo gConf_Import_SPInfo
        ''' The field list must stay in step with Update and with GetEntityObject(Row) when a column is
        ''' added. MultiEmpresa is stored as 1 or 0. Id is not sent; the return value comes from
        ''' InsertinBook.
        ''' </summary>
        ''' <param name="Conf_Import_SPInfo">objeto a insertar</param>
        ''' <returns>identificador del objeto nuevo en BD</returns>
        Public Function Insert(Conf_Import_SPInfo As CLS_Conf_Import_SPInfo) As Integer
            ' Id is not sent, and the returned value is whatever InsertinBook reports for the new
            ' row. A null argument throws.
            Try
                Dim lngId As Integer = 0
                If Not Conf_Import_SPInfo Is Nothing Then
                    With Conf_Import_SPInfo

                        Dim strField_Values As New List(Of CLS_FieldValues)

                        With Conf_Import_SPInfo

                            'Inicio de Adaptacion SP'
                            strField_Values.Add(New CLS_FieldValues("Servidor", .Servidor))
                            strField_Values.Add(New CLS_FieldValues("USR", .USR))
                            strField_Values.Add(New CLS_FieldValues("Password", .Password))
                            strField_Values.Add(New CLS_FieldValues("DataBase", .DataBase))
                            strField_Values.Add(New CLS_FieldValues("Service_Name", .Service_Name))
                            strField_Values.Add(New CLS_FieldValues("Puerto", .Puerto))
                            strField_Values.Add(New CLS_FieldValues("Protocolo", .Protocolo))
                            strField_Values.Add(New CLS_FieldValues("Origen", .Origen))
                            strField_Values.Add(New CLS_FieldValues("Paquete", .Paquete))
                            strField_Values.Add(New CLS_FieldValues("Funcion", .Funcion))
                            strField_Values.Add(New CLS_FieldValues("Procedimiento", .Procedimiento))
                            ' The Boolean flag goes in as 1 or 0 with the numeric type, matching
                            ' the isnull(MultiEmpresa,0) filters.
                            strField_Values.Add(New CLS_FieldValues("MultiEmpresa", If(.MultiEmpresa, 1, 0), eBook.DataLayer.ModEnums.FieldType.ftNumeric))
                            strField_Values.Add(New CLS_FieldValues("NombreProyecto", .NomProyecto))
                            strField_Values.Add(New CLS_FieldValues("Id_Proyecto", .Id_Proyecto, eBook.DataLayer.ModEnums.FieldType.ftNumeric))
                            strField_Values.Add(New CLS_FieldValues("LicenciaM", .LicenciaM))
                            strField_Values.Add(New CLS_FieldValues("TipoAccion", .TipoAccion, eBook.DataLayer.ModEnums.FieldType.ftNumeric))
                            strField_Values.Add(New CLS_FieldValues("TablaCancelaciones", .TablaCancelaciones))
                            strField_Values.Add(New CLS_FieldValues("PaqueteCSP", .PaqueteCSP))
                            strField_Values.Add(New CLS_FieldValues("FuncionCSP", .FuncionCSP))
                            strField_Values.Add(New CLS_FieldValues("ProcedimientoCSP", .ProcedimientoCSP))
                            strField_Values.Add(New CLS_FieldValues("PaqueteDSP", .PaqueteDSP))
                            strField_Values.Add(New CLS_FieldValues("FuncionDSP", .FuncionDSP))
                            strField_Values.Add(New CLS_FieldValues("ProcedimientoDSP", .ProcedimientoDSP))
                        End With

                        lngId = eBook.DataLayer.Functions.InsertinBook(BookName, strField_Values, Nothing, ConnectionString)
                    End With
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If
                Return lngId
            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.Insert: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        ''' <summary>
        ''' actualiza en la BD los datos de un gConf_Import_SPInfo
        ''' </summary>
        ''' <param name="Conf_Import_SPInfo">objeto que se va a modificar</param>
        Public Function Update(Conf_Import_SPInfo As CLS_Conf_Import_SPInfo) As Integer
            Try
                Dim lngRows As Integer = 0

                If Not Conf_Import_SPInfo Is Nothing Then
                    With Conf_Import_SPInfo

                        Dim strField_Values As New List(Of CLS_FieldValues)

                        With Conf_Import_SPInfo

                            'Inicio de adaptacion SP'
                            strField_Values.Add(New CLS_FieldValues("Servidor", .Servidor))
                            strField_Values.Add(New CLS_FieldValues("USR", .USR))
                            strField_Values.Add(New CLS_FieldValues("Password", .Password))
                            strField_Values.Add(New CLS_FieldValues("DataBase", .DataBase))
                            strField_Values.Add(New CLS_FieldValues("Service_Name", .Service_Name))
                            strField_Values.Add(New CLS_FieldValues("Puerto", .Puerto))
                            strField_Values.Add(New CLS_FieldValues("Protocolo", .Protocolo))
                            strField_Values.Add(New CLS_FieldValues("Origen", .Origen))
                            strField_Values.Add(New CLS_FieldValues("Paquete", .Paquete))
                            strField_Values.Add(New CLS_FieldValues("Funcion", .Funcion))
                            strField_Values.Add(New CLS_FieldValues("Procedimiento", .Procedimiento))
                            strField_Values.Add(New CLS_FieldValues("MultiEmpresa", If(.MultiEmpresa, 1, 0), eBook.DataLayer.ModEnums.FieldType.ftNumeric))
                            strField_Values.Add(New CLS_FieldValues("NombreProyecto", .NomProyecto))
                            strField_Values.Add(New CLS_FieldValues("Id_Proyecto", .Id_Proyecto, eBook.DataLayer.ModEnums.FieldType.ftNumeric))
                            strField_Values.Add(New CLS_FieldValues("LicenciaM", .LicenciaM))
                            strField_Values.Add(New CLS_FieldValues("TipoAccion", .TipoAccion, eBook.DataLayer.ModEnums.FieldType.ftNumeric))
                            strField_Values.Add(New CLS_FieldValues("TablaCancelaciones", .TablaCancelaciones))
                            strField_Values.Add(New CLS_FieldValues("PaqueteCSP", .PaqueteCSP))
                            strField_Values.Add(New CLS_FieldValues("FuncionCSP", .FuncionCSP))
                            strField_Values.Add(New CLS_FieldValues("ProcedimientoCSP", .ProcedimientoCSP))
                            strField_Values.Add(New CLS_FieldValues("PaqueteDSP", .PaqueteDSP))
                            strField_Values.Add(New CLS_FieldValues("FuncionDSP", .FuncionDSP))
                            strField_Values.Add(New CLS_FieldValues("ProcedimientoDSP", .ProcedimientoDSP))

                        End With

                        ' The row to change is picked by .Id. An entity built from a missing row
                        ' keeps its default Id.
                        ' The row to change is chosen by Conf_Import_SPInfo.Id.
                        lngRows = eBook.DataLayer.Functions.UpdateinBook(BookName, strField_Values, Nothing, .Id, ConnectionString)

                    End With
                Else
                    Throw New Exception("No recibí el parámetro correcto.")
                End If

                Return lngRows
            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.Update: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        Public Function Delete(ByVal Id As Integer) As Integer

            ' Delete is a soft delete that negates NUM_DOC. Row 17 becomes -17, and every query
            ' here that filters on NUM_DOC > 0 stops seeing it. Passing -17 turns that row back
            ' into 17. The trailing SELECT @@RowCount returns 1 when the row was found and 0 when
            ' it was not. Id is an Integer, so only digits and a sign reach the SQL text.
            Dim Qry As String = String.Format("UPDATE {0} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = {1}; SELECT @@RowCount ", HeaderTableName, Id)

            Dim Rows As Integer = CInt(SqlHelper.ExecuteScalar(Qry, ConnectionString))

            Return Rows
        End Function

#Region "Get Canceladis para Export SP"

        ''' <summary>
        ''' This is the same as GetEntityObjectList, but for TipoAccion 1.
        ''' Cancellation configurations are the rows with TipoAccion = 1.
        ''' </summary>
        Public Function GetEntityObjectListCancelados(ByVal MultiEmpresa As Integer) As DataTable
            Try
                Dim strQuery As String = String.Empty
                strQuery = String.Format("SELECT * FROM {0} WHERE NUM_DOC > 0 and isnull(MultiEmpresa,0)={1} and isnull(TipoAccion,0)=1", HeaderTableName, MultiEmpresa)

                Dim dtEntity As DataTable = SqlHelper.ExecuteDatatable(strQuery, ConnectionString)

                If Not dtEntity Is Nothing Then
                    If dtEntity.Rows.Count > 0 Then
                        Return dtEntity
                    End If
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetEntityObjectListCancelados: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

#End Region

#Region "Dashboard Get Data"

        ''' <summary>
        ''' Builds one T-SQL batch that returns a row per day from FhaInicial to FhaFinal inclusive.
        ''' Each row holds the archive invoice count for Origen, joined to the ERP totals in TablaActiva
        ''' (columns FECHAERP and CANTIDADERP).
        ''' </summary>
        Public Function GetgmCant(ByVal FhaInicial As String, ByVal FhaFinal As String, ByVal TablaActiva As String, ByVal Origen As String, ByVal ConnString As String) As DataTable
            Try
                ' Both the table-name lookup and the query use ConnString, not the
                ' ConnectionString of this instance.
                ' The header table is looked up through ConnString, the same database the batch runs
                ' on. This overload does not use Me.ConnectionString.
                Dim BMA As New eBook.DataLayer.CLS_MAESTRA With {.ConnectionString = ConnString}
                Dim MaestraName As String = BMA.GetHeaderTableName("gMaestra")
                Dim strQuery As New StringBuilder
                strQuery.AppendLine("Declare @NumFha as Integer;")
                strQuery.AppendLine("set @NumFha = 0;")
                ' Doubling single quotes keeps each date inside one string literal. SQL Server
                ' parses the text by its own date rules, and the yyyymmdd form reads the same
                ' under any language setting.
                ' The day difference sets the loop bound. Start and end two days apart give @NumFha =
                ' 2 and three rows. An end before the start gives a negative bound, no rows, and a
                ' result of Nothing.
                strQuery.AppendLine(String.Format("select @NumFha = datediff(day,'{0}','{1}');", Replace(FhaInicial, "'", "''"), Replace(FhaFinal, "'", "''")))
                ' #TempDate is a temporary table of this session, so calls at the same time or a batch
                ' that stopped before its DROP do not meet another's table. The batch drops it at the end.
                strQuery.AppendLine("Create Table #TempDate(FechaGM DateTime NOT NULL, CantidadGM Integer NOT NULL);")
                strQuery.AppendLine("Declare @Fha_N As Date;")
                strQuery.AppendLine(String.Format("set @Fha_N = '{0}';", Replace(FhaInicial, "'", "''")))
                strQuery.AppendLine("DECLARE @intFlag INT;")
                strQuery.AppendLine("SET @intFlag = 0;")
                ' The loop runs @NumFha + 1 times and writes one row per day, with both ends
                ' included. From the 1st to the 3rd of a month, datediff gives 2 and three rows
                ' are written. If FhaFinal comes before FhaInicial, datediff is negative and
                ' #TempDate stays empty.
                strQuery.AppendLine("WHILE (@intFlag <= @NumFha)")
                strQuery.AppendLine("BEGIN")
                strQuery.AppendLine(" Declare @CantGM As Integer;")
                ' DATEADD(dd, 0, DATEDIFF(dd, 0, x)) cuts the time off FechaFacturacion, so an
                ' invoice stamped late in the day still counts for that date.
                ' DATEADD(dd, 0, DATEDIFF(dd, 0, x)) cuts a datetime back to midnight, so any time on
                ' a day matches that day's @Fha_N.
                strQuery.AppendLine(String.Format("    select @CantGM = count(*) from {0} where DATEADD(dd, 0, DATEDIFF(dd, 0, FechaFacturacion)) = @Fha_N AND Origen = '{1}'", MaestraName, Replace(Origen, "'", "''")))
                strQuery.AppendLine("    SET @intFlag = @intFlag + 1;")
                strQuery.AppendLine("	Insert into #TempDate(FechaGM, CantidadGM) Values(@Fha_N, @CantGM);")
                strQuery.AppendLine("    set @Fha_N = (select DATEADD(DAY, 1, @Fha_N) As DateAdd);")
                strQuery.AppendLine("END")
                ' ESTATUS is 1 only when the day's store count equals CANTIDADERP. A day with no
                ' row in TablaActiva joins to NULL and gets 0. Those unmatched days have a NULL
                ' FECHAERP, so they sort first.
                ' ESTATUS is 1 only when both counts are present and equal. A day with no ERP row has
                ' CANTIDADERP NULL and gets 0.
                strQuery.AppendLine("SELECT *, CONVERT(BIT, CASE WHEN TMP.CANTIDADGM = TMPERP.CANTIDADERP THEN 1 ELSE 0 END) AS ESTATUS FROM #TempDate TMP ")
                ' TablaActiva must have FECHAERP and CANTIDADERP columns. Its name is bracketed by
                ' QuoteIdentifier.
                strQuery.AppendLine(String.Format("LEFT OUTER JOIN {0} TMPERP", QuoteIdentifier(TablaActiva)))
                strQuery.AppendLine("On DATEADD(dd, 0, DATEDIFF(dd, 0, TMP.FechaGM)) = DateAdd(dd, 0, DateDiff(dd, 0, TMPERP.FECHAERP))")
                ' Days with no ERP row have a NULL FECHAERP. SQL Server sorts NULLs first in ascending
                ' order.
                strQuery.AppendLine("ORDER BY TMPERP.FECHAERP ASC;")
                strQuery.AppendLine("DROP TABLE #TempDate;")

                Dim dtEntity As DataTable = SqlHelper.ExecuteDatatable(strQuery.ToString(), ConnString)
                If Not dtEntity Is Nothing Then
                    If dtEntity.Rows.Count > 0 Then
                        Return dtEntity
                    End If
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetgmCant: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        ''' <summary>
        ''' This is the same daily comparison across all origins, checked against the
        ''' COMPROBANTE_DIARIO table and read through ConnectionString.
        ''' Same daily comparison without an Origen filter. The ERP side comes from the
        ''' COMPROBANTE_DIARIO book's header table, and the batch runs on Me.ConnectionString.
        ''' </summary>
        Public Function GetgmCant(ByVal FhaInicial As String, ByVal FhaFinal As String) As DataTable
            Try
                Dim BMA As New eBook.DataLayer.CLS_MAESTRA
                Dim MaestraName As String = BMA.GetHeaderTableName("gMaestra")
                Dim TableERP As String = BMA.GetHeaderTableName("COMPROBANTE_DIARIO")
                Dim strQuery As New StringBuilder
                strQuery.AppendLine("Declare @NumFha as Integer;")
                strQuery.AppendLine("set @NumFha = 0;")
                strQuery.AppendLine(String.Format("select @NumFha = datediff(day,'{0}','{1}');", Replace(FhaInicial, "'", "''"), Replace(FhaFinal, "'", "''")))
                strQuery.AppendLine("Create Table #TempDate(FechaGM DateTime NOT NULL, CantidadGM Integer NOT NULL);")
                strQuery.AppendLine("Declare @Fha_N As Date;")
                strQuery.AppendLine(String.Format("set @Fha_N = '{0}';", Replace(FhaInicial, "'", "''")))
                strQuery.AppendLine("DECLARE @intFlag INT;")
                strQuery.AppendLine("SET @intFlag = 0;")
                strQuery.AppendLine("WHILE (@intFlag <= @NumFha)")
                strQuery.AppendLine("BEGIN")
                strQuery.AppendLine(" Declare @CantGM As Integer;")
                strQuery.AppendLine(String.Format("    select @CantGM = count(*) from {0} where DATEADD(dd, 0, DATEDIFF(dd, 0, FechaFacturacion)) = @Fha_N", MaestraName))
                strQuery.AppendLine("    SET @intFlag = @intFlag + 1;")
                strQuery.AppendLine("	Insert into #TempDate(FechaGM, CantidadGM) Values(@Fha_N, @CantGM);")
                strQuery.AppendLine("    set @Fha_N = (select DATEADD(DAY, 1, @Fha_N) As DateAdd);")
                strQuery.AppendLine("END")
                strQuery.AppendLine("SELECT *, CONVERT(BIT, CASE WHEN TMP.CANTIDADGM = TMPERP.CANTIDAD THEN 1 ELSE 0 END) AS ESTATUS FROM #TempDate TMP ")
                strQuery.AppendLine(String.Format("LEFT OUTER JOIN {0} TMPERP", TableERP))
                strQuery.AppendLine("On DATEADD(dd, 0, DATEDIFF(dd, 0, TMP.FechaGM)) = DateAdd(dd, 0, DateDiff(dd, 0, TMPERP.FECHA))")
                strQuery.AppendLine("ORDER BY TMPERP.FECHA ASC;")
                strQuery.AppendLine("DROP TABLE #TempDate;")

                Dim dtEntity As DataTable = SqlHelper.ExecuteDatatable(strQuery.ToString(), ConnectionString)
                If Not dtEntity Is Nothing Then
                    If dtEntity.Rows.Count > 0 Then
                        Return dtEntity
                    End If
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetgmCant: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        ''' <summary>
        ''' No return type is declared, so this returns Object: a DataTable, or Nothing when no rows
        ''' come back.
        ''' </summary>
        Public Function GetNewgmCant(ByVal FhaInicial As String, ByVal FhaFinal As String)
            Try
                Dim BMA As New eBook.DataLayer.CLS_MAESTRA
                Dim MaestraName As String = BMA.GetHeaderTableName("gMaestra")
                Dim TableERP As String = BMA.GetHeaderTableName("COMPROBANTE_DIARIO")
                Dim strQuery As New StringBuilder

                ' A #TempDate left behind by an earlier run is dropped first, so the CREATE TABLE
                ' below does not fail on a name that is taken.
                ' Drops a #TempDate left in this session by an earlier batch that stopped before its
                ' final DROP, so the CREATE below does not fail on an existing name.
                strQuery.AppendLine("IF OBJECT_ID (N'tempdb..#TempDate', N'U') IS NOT NULL  BEGIN")
                strQuery.AppendLine("	DROP TABLE #TempDate;")
                strQuery.AppendLine("END")

                strQuery.AppendLine("Declare @NumFha as Integer;")
                strQuery.AppendLine("set @NumFha = 0;")
                strQuery.AppendLine(String.Format("select @NumFha = datediff(day,'{0}','{1}');", Replace(FhaInicial, "'", "''"), Replace(FhaFinal, "'", "''")))

                strQuery.AppendLine("Create Table #TempDate(FechaGM DateTime NOT NULL, CantidadGM Integer NOT NULL);")

                strQuery.AppendLine("Declare @Fha_N As Date;")
                strQuery.AppendLine(String.Format("set @Fha_N = '{0}';", Replace(FhaInicial, "'", "''")))

                strQuery.AppendLine("DECLARE @intFlag INT;")
                strQuery.AppendLine("SET @intFlag = 0;")
                strQuery.AppendLine("WHILE (@intFlag <= @NumFha)")
                strQuery.AppendLine("BEGIN")
                strQuery.AppendLine(" Declare @CantGM As Integer;")
                strQuery.AppendLine(String.Format("    select @CantGM = count(*) from {0} where DATEADD(dd, 0, DATEDIFF(dd, 0, FechaFacturacion)) = @Fha_N", MaestraName))
                strQuery.AppendLine("    SET @intFlag = @intFlag + 1;")
                strQuery.AppendLine("	  Insert into #TempDate(FechaGM, CantidadGM) Values(@Fha_N, @CantGM);")
                strQuery.AppendLine("    set @Fha_N = (select DATEADD(DAY, 1, @Fha_N) As DateAdd);")
                strQuery.AppendLine("END")

                ' Grouping by day sums every ERP row for that date. A day without ERP rows reports
                ' CANTIDADERP 0, so its ESTATUS is 1 only when the store count is also 0.
                ' ISNULL turns a missing ERP match into 0. A day with no archive invoices and no ERP
                ' row therefore compares 0 = 0 and gets ESTATUS 1.
                ' The day's store count is one #TempDate row that the join repeats once per ERP row, so
                ' it is taken once (MAX) while the ERP rows are summed.
                strQuery.AppendLine("SELECT ISNULL(TMP.FechaGM, NULL) AS [FechaGM], MAX(ISNULL(TMP.CantidadGM, 0)) AS [CantidadGM], SUM(ISNULL(TMPERP.CANTIDAD, 0)) AS [CANTIDADERP], CONVERT(BIT, CASE WHEN MAX(ISNULL(TMP.CANTIDADGM, 0)) = SUM(ISNULL(TMPERP.CANTIDAD, 0)) THEN 1 ELSE 0 END) AS ESTATUS FROM #TempDate TMP")
                strQuery.AppendLine(String.Format("LEFT OUTER JOIN {0} TMPERP", TableERP))
                strQuery.AppendLine("On DATEADD(dd, 0, DATEDIFF(dd, 0, TMP.FECHAGM)) = DateAdd(dd, 0, DateDiff(dd, 0, TMPERP.FECHA))")
                strQuery.AppendLine("GROUP BY TMP.FechaGM")
                strQuery.AppendLine("ORDER BY TMP.FechaGM ASC;")
                strQuery.AppendLine("DROP TABLE #TempDate;")

                Dim dtEntity As DataTable = SqlHelper.ExecuteDatatable(strQuery.ToString(), ConnectionString)
                If Not dtEntity Is Nothing Then
                    If dtEntity.Rows.Count > 0 Then
                        Return dtEntity
                    End If
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetNewgmCant: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        ''' <summary>
        ''' Counts are computed separately for each day instead of through a join. The archive side
        ''' counts Clientes and Proveedores rows with NUM_DOC &gt; 0. The ERP side sums CANTIDAD for
        ''' Clientes, Proveedores and Acreedores.
        ''' </summary>
        Public Function GetNewgmCant_v2(ByVal FhaInicial As String, ByVal FhaFinal As String)
            Try
                Dim BMA As New eBook.DataLayer.CLS_MAESTRA
                Dim MaestraName As String = BMA.GetHeaderTableName("gMaestra")
                Dim TableERP As String = BMA.GetHeaderTableName("COMPROBANTE_DIARIO")
                Dim strQuery As New StringBuilder

                strQuery.AppendLine("IF OBJECT_ID (N'tempdb..#TempDate', N'U') IS NOT NULL  BEGIN")
                strQuery.AppendLine("	DROP TABLE #TempDate;")
                strQuery.AppendLine("END")

                strQuery.AppendLine("Declare @NumFha as Integer;")
                strQuery.AppendLine("set @NumFha = 0;")
                strQuery.AppendLine(String.Format("select @NumFha = datediff(day,'{0}','{1}');", Replace(FhaInicial, "'", "''"), Replace(FhaFinal, "'", "''")))

                strQuery.AppendLine("Create Table #TempDate(FechaGM DateTime NOT NULL, CantidadGM Integer NOT NULL, CANTIDADERP Integer NOT NULL, ESTATUS BIT NOT NULL);")

                strQuery.AppendLine("Declare @Fha_N As Date;")
                strQuery.AppendLine(String.Format("set @Fha_N = '{0}';", Replace(FhaInicial, "'", "''")))

                strQuery.AppendLine("DECLARE @intFlag INT;")
                strQuery.AppendLine("SET @intFlag = 0;")

                strQuery.AppendLine("    DECLARE @CONTGM AS INTEGER")
                strQuery.AppendLine("    DECLARE @CONTERP AS INTEGER")
                strQuery.AppendLine("    DECLARE @ESTATUS AS BIT")

                ' The counters and @ESTATUS are reset at the top of each pass. Without SET
                ' @ESTATUS = 0, a match on one day would carry 1 into the next day.
                strQuery.AppendLine("WHILE (@intFlag <= @NumFha)")
                strQuery.AppendLine("BEGIN")
                strQuery.AppendLine("    SET @CONTGM = 0")
                strQuery.AppendLine("    SET @CONTERP = 0")
                strQuery.AppendLine("    SET @ESTATUS = 0")
                ' The store side counts only Clientes and Proveedores rows with NUM_DOC > 0, while
                ' the ERP side below also sums Acreedores. For example, store 5 against ERP 5
                ' gives ESTATUS 1, and store 5 against ERP 4 gives 0.
                strQuery.AppendLine(String.Format("    SELECT @CONTGM = count(*) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fechafacturacion)) = @Fha_N and (origen = 'Clientes' OR Origen = 'Proveedores') AND NUM_DOC > 0;", MaestraName))
                ' ISNULL turns a day with no ERP rows into 0 instead of NULL. The NOT NULL column
                ' then accepts it, and the equality test above still works.
                ' ISNULL makes a day with no ERP rows 0 instead of NULL. A day that is empty on both
                ' sides therefore gets ESTATUS 1.
                strQuery.AppendLine(String.Format("    SELECT @CONTERP = ISNULL(SUM(CANTIDAD), 0) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fecha)) = @Fha_N and (ORIGEN = 'Clientes' OR ORIGEN = 'Proveedores' OR ORIGEN = 'Acreedores') And NUM_DOC > 0", TableERP))
                strQuery.AppendLine("    IF @CONTGM = @CONTERP BEGIN")
                strQuery.AppendLine("      SET @ESTATUS = 1")
                strQuery.AppendLine("    END")
                strQuery.AppendLine("	  INSERT INTO #TempDate(FechaGM, CantidadGM, CANTIDADERP, ESTATUS) VALUES(@Fha_N, @CONTGM, @CONTERP, @ESTATUS);")
                strQuery.AppendLine("    SET @intFlag = @intFlag + 1;")
                strQuery.AppendLine("    set @Fha_N = (select DATEADD(DAY, 1, @Fha_N) As DateAdd);")
                strQuery.AppendLine("END")

                strQuery.AppendLine("SELECT * FROM #TempDate;")
                strQuery.AppendLine("DROP TABLE #TempDate;")

                Dim dtEntity As DataTable = SqlHelper.ExecuteDatatable(strQuery.ToString(), ConnectionString)
                If Not dtEntity Is Nothing Then
                    If dtEntity.Rows.Count > 0 Then
                        Return dtEntity
                    End If
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetNewgmCant: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function

        ''' <summary>
        ''' This is the same daily loop, split by side. Customers are Clientes on both sides.
        ''' Suppliers are Proveedores in the store, and Proveedores plus Acreedores in the ERP. No
        ''' status column is returned.
        ''' Same day loop as GetNewgmCant_v2, split by origin. ERP Acreedores are counted with
        ''' Proveedores. No ESTATUS column is produced, so the caller compares the pairs.
        ''' </summary>
        Public Function GetNewgmCantDET(ByVal FhaInicial As String, ByVal FhaFinal As String)
            Try
                Dim BMA As New eBook.DataLayer.CLS_MAESTRA
                Dim MaestraName As String = BMA.GetHeaderTableName("gMaestra")
                Dim TableERP As String = BMA.GetHeaderTableName("COMPROBANTE_DIARIO")
                Dim strQuery As New StringBuilder

                strQuery.AppendLine("IF OBJECT_ID (N'tempdb..#TempDate', N'U') IS NOT NULL  BEGIN")
                strQuery.AppendLine("	DROP TABLE #TempDate;")
                strQuery.AppendLine("END")

                strQuery.AppendLine("Declare @NumFha as Integer;")
                strQuery.AppendLine("set @NumFha = 0;")
                strQuery.AppendLine(String.Format("select @NumFha = datediff(day,'{0}','{1}');", Replace(FhaInicial, "'", "''"), Replace(FhaFinal, "'", "''")))

                strQuery.AppendLine("CREATE TABLE #TempDate(FechaGM DateTime NOT NULL, CantidadGMC INTEGER NOT NULL, CantidadGMP INTEGER NOT NULL, CCantidadERP INTEGER NOT NULL, PCantidadERP INTEGER NOT NULL);")

                strQuery.AppendLine("Declare @Fha_N As Date;")
                strQuery.AppendLine(String.Format("set @Fha_N = '{0}';", Replace(FhaInicial, "'", "''")))

                strQuery.AppendLine("DECLARE @intFlag INT;")
                strQuery.AppendLine("SET @intFlag = 0;")

                strQuery.AppendLine("DECLARE @CONTGMC AS INTEGER")
                strQuery.AppendLine("DECLARE @CONTGMP AS INTEGER")
                strQuery.AppendLine("DECLARE @CONTERPC AS INTEGER")
                strQuery.AppendLine("DECLARE @CONTERPP AS INTEGER")

                strQuery.AppendLine("WHILE (@intFlag <= @NumFha)")
                strQuery.AppendLine("BEGIN")
                strQuery.AppendLine("     SET @CONTGMC = 0")
                strQuery.AppendLine("     SET @CONTGMP = 0")
                strQuery.AppendLine("     SET @CONTERPC = 0")
                strQuery.AppendLine("     SET @CONTERPP = 0")
                strQuery.AppendLine(String.Format("    SELECT @CONTGMC = count(*) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fechafacturacion)) = @Fha_N and origen = 'Clientes' AND NUM_DOC > 0;", MaestraName))
                strQuery.AppendLine(String.Format("    SELECT @CONTGMP = count(*) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fechafacturacion)) = @Fha_N and Origen = 'Proveedores' AND NUM_DOC > 0;", MaestraName))
                strQuery.AppendLine(String.Format("    SELECT @CONTERPC = ISNULL(SUM(CANTIDAD), 0) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fecha)) = @Fha_N and ORIGEN = 'Clientes' And NUM_DOC > 0;", TableERP))
                strQuery.AppendLine(String.Format("    SELECT @CONTERPP = ISNULL(SUM(CANTIDAD), 0) FROM {0} WHERE DATEADD(dd, 0, DATEDIFF(dd, 0, fecha)) = @Fha_N and (ORIGEN = 'Proveedores' OR ORIGEN = 'Acreedores') And NUM_DOC > 0;", TableERP))
                strQuery.AppendLine("	   INSERT INTO #TempDate(FechaGM, CantidadGMC, CantidadGMP, CCantidadERP, PCantidadERP) VALUES(@Fha_N, @CONTGMC, @CONTGMP, @CONTERPC, @CONTERPP);")
                strQuery.AppendLine("     SET @intFlag = @intFlag + 1;")
                strQuery.AppendLine("     set @Fha_N = (select DATEADD(DAY, 1, @Fha_N) As DateAdd);")
                strQuery.AppendLine("END")

                strQuery.AppendLine("SELECT * FROM #TempDate;")
                strQuery.AppendLine("DROP TABLE #TempDate;")

                Dim dtEntity As DataTable = SqlHelper.ExecuteDatatable(strQuery.ToString(), ConnectionString)
                If Not dtEntity Is Nothing Then
                    If dtEntity.Rows.Count > 0 Then
                        Return dtEntity
                    End If
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Dim sMessage As String = String.Format("CLS_Conf_Import_SPDAL.GetNewgmCant: {0}", ex.Message)
                Console.WriteLine(sMessage)
                Throw New Exception(sMessage)
            End Try
        End Function


#End Region

#Region "Obtener Comprobantes con la Nueva versión de la consulta que calcula a través de SP"

        ''' <summary>
        ''' This method has two modes. With OptionPackage 1 it creates TablaActiva, loads into it
        ''' the FACT_UUIDs the Oracle function returns, marks the matching store rows through
        ''' SetEstatusgMaestra and returns that report. With OptionPackage 0 it saves each returned
        ''' row as a daily COMPROBANTE_DIARIO count and returns Nothing. A failure from opening the
        ''' Oracle connection onward returns an empty DataTable instead of Nothing, and in mode 1 it
        ''' also drops TablaActiva.
        ''' Mode 1 (OptionPackage = 1) loads cancelled UUIDs from the Oracle function into the new table
        ''' TablaActiva. It then marks the matching archive rows as cancelled and returns the per-UUID
        ''' report. Mode 0 saves each cursor row as a COMPROBANTE_DIARIO daily total for Origen. Only 0
        ''' and 1 have a defined path.
        ''' </summary>
        Public Function GetComprobantesOracle_SP(ByVal OptionPackage As Integer, ByVal FHAINI As Integer, ByVal FHAFIN As Integer, ByVal RFC As String, ByVal m_Servidor As String,
                                                ByVal m_protocolo As String, ByVal m_puerto As String, ByVal m_Service_Name As String, ByVal m_database As String, ByVal m_usuario As String,
                                                ByVal m_password As String, ByVal PaqueteOracle As String, ByVal FuncionOracle As String, ByVal TipoComprobante As String, ByVal TablaActiva As String,
                                                ByVal Origen As String, ByVal NewConnString As String) As DataTable
            Dim dsDatos As New DataSet
            Dim dsDatosMisma As New DataSet
            Dim NewDtDIOT As New DataTable


            Dim cn As SqlConnection
            Dim TotalOracle As Integer = 0
            Dim TotalFinal As Integer = 0
            Dim dw As DataRow
            Dim TableQuery As String = String.Empty

            ' In mode 1, TablaActiva must not already exist, because CREATE TABLE fails on a name
            ' that is taken. The table is created in the database of NewConnString.
            If OptionPackage = 1 Then
                ' In mode 1 the working table is created before the Try, so a failure here (for
                ' example a table of that name already existing) reaches the caller instead of
                ' returning an empty table. FACT_UUID is its primary key, so each UUID can be stored
                ' only once.
                TableQuery = String.Format("CREATE TABLE [dbo].{0} ([FACT_UUID] [nvarchar](100) Not NULL PRIMARY KEY ([FACT_UUID]))", QuoteIdentifier(TablaActiva))
            End If
            If String.IsNullOrEmpty(TableQuery) = False Then
                SqlHelper.ExecuteNonQuery(TableQuery, NewConnString)
            End If


            cn = New SqlConnection(NewConnString)
            cn.Open()

            Dim Bmaestra As New eBook.DataLayer.CLS_MAESTRA With {.ConnectionString = NewConnString}
            Dim TableERP As String = Bmaestra.GetHeaderTableName("COMPROBANTE_DIARIO")
            Dim TableIDERP As Integer = Bmaestra.GetBookIdbyTableName(TableERP)


            ' The SELECT text shapes the adapter. SqlCommandBuilder derives the INSERT, UPDATE and
            ' DELETE commands from it. In mode 1 it reads the new, empty TablaActiva.
            ' In mode 1 this reads the new, empty table only to get its schema. In mode 0 it reads the
            ' existing COMPROBANTE_DIARIO rows for Origen between FHAINI and FHAFIN.
            Dim dataAdapter As New SqlDataAdapter(String.Format("SELECT * FROM {0}", If(OptionPackage = 1, QuoteIdentifier(TablaActiva), String.Format("{0} WHERE ORIGEN = '{1}' AND DATEADD(dd, 0, DATEDIFF(dd, 0, FECHA)) BETWEEN '{2}' AND '{3}'", TableERP, Replace(Origen, "'", "''"), FHAINI, FHAFIN))), cn)
            ' AddWithKey copies the primary key into the DataSet. SqlCommandBuilder needs it to build
            ' the update and delete commands. It also makes Rows.Add reject a repeated FACT_UUID from
            ' the cursor; the per-row Catch then skips that row.
            dataAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey


            TotalOracle = CInt(SqlHelper.ExecuteScalar("SELECT FOL_ACT FROM dbCONF_BLOQ WHERE DES_BLOQ = 'COMPROBANTE_DIARIO' AND ESTATUS = 'A';", ConnectionString))
            TotalFinal = TotalOracle

            Dim commandBuilder As New SqlCommandBuilder(dataAdapter)
            dataAdapter.InsertCommand = commandBuilder.GetInsertCommand()
            dataAdapter.UpdateCommand = commandBuilder.GetUpdateCommand()
            dataAdapter.DeleteCommand = commandBuilder.GetDeleteCommand()
            ' The filled table is named TablaActiva in mode 1 and after the ERP table in mode 0.
            ' The loop and the Update call below look it up by that same name.
            dataAdapter.Fill(dsDatos, If(OptionPackage = 1, TablaActiva, TableERP))
            Try
                ' Connection Timeout is given in seconds and bounds only the opening of the
                ' connection.
                Dim CnOracle As New OracleConnection("Data Source= (DESCRIPTION = (ADDRESS = (PROTOCOL = " + m_protocolo + ")(HOST = " + m_Servidor + ")(PORT = " + m_puerto + "))(CONNECT_DATA = (SERVICE_NAME = " + m_Service_Name + ")));User Id = " + m_usuario + "; Password = " + m_password + "; Connection Timeout=60;")
                CnOracle.Open()

                Dim cmd As OracleCommand = New OracleCommand()

                cmd.Connection = CnOracle
                ' This resolves on the Oracle side as schema.package.function, with m_database
                ' used as the schema name.
                ' The call target is database (schema), package and function joined with dots.
                cmd.CommandText = String.Format("{0}.{1}.{2}", m_database, PaqueteOracle, FuncionOracle)
                cmd.CommandType = CommandType.StoredProcedure
                ' With BindByName set, the parameter names below must match the Oracle function's
                ' argument names. Their order does not matter.
                ' With BindByName the P_ parameters are matched to the Oracle function by name, not by
                ' position. They must keep the names the function declares.
                cmd.BindByName = True

                cmd.Parameters.Add(New OracleParameter("P_FECHAINI", OracleDbType.Decimal)).Value = FHAINI
                cmd.Parameters.Add(New OracleParameter("P_FECHAFIN", OracleDbType.Decimal)).Value = FHAFIN
                cmd.Parameters.Add(New OracleParameter("P_RFC", OracleDbType.Varchar2)).Value = RFC
                ' The function returns a REF CURSOR, and OracleDataAdapter.Fill reads the cursor's
                ' rows as the result set.
                cmd.Parameters.Add("v_Return ", OracleDbType.RefCursor).Direction = ParameterDirection.ReturnValue

                Dim dataAdapterOracle As New OracleDataAdapter(cmd)

                Try
                    dataAdapterOracle.MissingMappingAction = MissingMappingAction.Passthrough
                    dataAdapterOracle.Fill(dsDatosMisma, If(OptionPackage = 1, TablaActiva, TableERP))

                    Dim FlagDataSets As Boolean = False

                    ' Tables(0) is the table that Fill just created, because dsDatosMisma starts
                    ' out empty.
                    If dsDatosMisma.Tables(0) IsNot Nothing Then
                        If dsDatosMisma.Tables(0).Rows.Count > 0 Then
                            If dsDatos.Tables(0) IsNot Nothing And dsDatos.Tables(0).Rows.Count = 0 Then
                                FlagDataSets = True
                            End If
                            Dim BizDIOT As New WeldaTor.BusinessLayer.CLS_COMPROBANTE_DIARIO_BAL
                            ' Each row is handled on its own. An error in one row drops only that
                            ' row, and the loop goes on with the next.
                            ' A failure on one cursor row (unreadable FECHA or CANTIDAD, duplicate
                            ' UUID, a failed Save) is swallowed, and the loop goes on with the
                            ' next row.
                            For Each dr As DataRow In dsDatosMisma.Tables(0).Rows
                                Try
                                    If OptionPackage = 0 Then
                                        Dim Entity As New CLS_COMPROBANTE_DIARIO_Info
                                        ' FECHA must be text of at least eight digits, laid out as
                                        ' year, month and day. Anything shorter or non-numeric
                                        ' throws in CInt, and the row is skipped without being
                                        ' saved.
                                        ' FECHA is read as a digit string in year-month-day order:
                                        ' characters 1-4, 5-6 and 7-8. CLAVE is the first letter of
                                        ' Origen, an underscore, then those parts with month and day
                                        ' zero-padded. Month 7 and day 4 become "07" and "04", and
                                        ' Origen "Clientes" gives the prefix "C_".
                                        Dim dtFecha As String = CStr(dr("FECHA"))
                                        Dim gmAnho As Integer = CInt(Mid(dtFecha, 1, 4))
                                        Dim gmMes As Integer = CInt(Mid(dtFecha, 5, 2))
                                        Dim gmDia As Integer = CInt(Mid(dtFecha, 7, 2))
                                        With Entity
                                            .Id = 0
                                            .FECHA = dtFecha
                                            .CANTIDAD = CDbl(dr("CANTIDAD"))
                                            ' CLAVE is built from the first letter of Origen, an
                                            ' underscore, the four-digit year, and the zero-padded
                                            ' month and day. For Origen "Clientes" it starts with
                                            ' "C_", and month 3 and day 7 become "03" and "07"
                                            ' after the year.
                                            .CLAVE = String.Format("{0}_{1}{2}{3}", Mid(Origen, 1, 1), gmAnho, gmMes.ToString("0#"), gmDia.ToString("0#"))
                                            .ORIGEN = Origen
                                        End With
                                        BizDIOT.Save(Entity)
                                    Else
                                        ' The adapter was filled with
                                        ' MissingSchemaAction.AddWithKey, so this table carries
                                        ' the FACT_UUID primary key. A UUID that the function
                                        ' returns twice makes Rows.Add throw, the catch below
                                        ' skips that row, and each UUID is kept once.
                                        dw = dsDatos.Tables(If(OptionPackage = 1, TablaActiva, TableERP)).NewRow()
                                        dw("FACT_UUID") = dr("FACT_UUID")
                                        dsDatos.Tables(If(OptionPackage = 1, TablaActiva, TableERP)).Rows.Add(dw)
                                    End If

                                Catch ex As Exception

                                End Try
                            Next

                            ' All the added UUIDs are written in one transaction on cn. Either
                            ' every row lands in TablaActiva, or on error none do and the table is
                            ' dropped.
                            If OptionPackage = 1 Then
                                'Continue with normal update processing.
                                ' Once the connection has a pending local transaction, SqlClient
                                ' refuses to run a command that is not enlisted in it. That is why all
                                ' three generated commands get it. Either every UUID is inserted or
                                ' none is.
                                Dim tx As SqlTransaction = cn.BeginTransaction()
                                dataAdapter.InsertCommand.Transaction = tx
                                dataAdapter.UpdateCommand.Transaction = tx
                                dataAdapter.DeleteCommand.Transaction = tx

                                Try
                                    dataAdapter.Update(dsDatos, TablaActiva)
                                    tx.Commit()
                                Catch ex As Exception
                                    ' On failure the inserted UUIDs are rolled back and the working
                                    ' table is dropped.
                                    tx.Rollback()
                                    DeleteTableTemp(TablaActiva, NewConnString)
                                    CnOracle.Close()
                                    cn.Close()
                                End Try
                            End If
                            Dim TmpDIOT As New DataTable
                            ' Mode 0 always ends with Nothing here, even after rows were saved.
                            ' Only mode 1 produces a report.
                            ' Mode 1 returns the cancellation report. Mode 0 always returns
                            ' Nothing, even after its rows were saved.
                            If OptionPackage = 0 Then
                                TmpDIOT = Nothing
                            Else
                                ' This runs on NewConnString, the same database where TablaActiva
                                ' was filled.
                                TmpDIOT = SetEstatusgMaestra(TablaActiva, NewConnString)
                            End If
                            If Not TmpDIOT Is Nothing Then
                                If TmpDIOT.Rows.Count > 0 Then
                                    Return TmpDIOT
                                Else
                                    Return Nothing
                                End If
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
                    CnOracle.Close()
                    If OptionPackage = 1 Then
                        DeleteTableTemp(TablaActiva, NewConnString)
                    End If
                    Return NewDtDIOT
                Finally
                    CnOracle.Close()
                End Try
            Catch ex As Exception
                If OptionPackage = 1 Then
                    DeleteTableTemp(TablaActiva, NewConnString)
                End If
                Return NewDtDIOT
            Finally
                cn.Close()
            End Try
        End Function

        ''' <summary>
        ''' This drops TablaActiva from the database of ConnString (ConnectionString when none is
        ''' given) when the table exists, and does nothing when it does not. Any error is swallowed
        ''' and 0 is returned.
        ''' </summary>
        Public Function DeleteTableTemp(ByVal TablaActiva As String, Optional ByVal ConnString As String = Nothing) As Integer
            Try
                Dim strQuery As New StringBuilder
                ' Here the bracketed name sits inside an N'...' literal, so its single quotes are
                ' doubled too. "a'b" becomes [a''b] on this line and [a'b] in DROP TABLE.
                ' The bracketed name is placed inside an N'' literal, so quotes are doubled after
                ' bracketing. "a'b" becomes N'dbo.[a''b]'. Errors are swallowed, and the method
                ' returns 0.
                strQuery.AppendLine(String.Format("If OBJECT_ID (N'dbo.{0}', N'U') IS NOT NULL  BEGIN", Replace(QuoteIdentifier(TablaActiva), "'", "''")))
                strQuery.AppendLine(String.Format("DROP TABLE {0}", QuoteIdentifier(TablaActiva)))
                strQuery.AppendLine("END")
                Dim Rows As Integer = CInt(SqlHelper.ExecuteScalar(strQuery.ToString(), If(ConnString, ConnectionString)))
                Return Rows
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' This brackets the name and doubles any "]" so the name stays one identifier. "Tmp]X"
        ''' becomes "[Tmp]]X]", and Nothing becomes "[]".
        ''' </summary>
        Private Shared Function QuoteIdentifier(ByVal Name As String) As String
            Return "[" & Replace(If(Name, String.Empty), "]", "]]") & "]"
        End Function

#End Region

#Region "Obtener Comprobantes con la Nueva versión de la consulta que calcula a través de SP para realizar pruebas en el tiempo de Respuesta"

        ''' <summary>
        ''' This only reads the Oracle function and returns its first table as fetched, even when
        ''' that table is empty. On error it shows the message in a MessageBox, which needs an
        ''' interactive session, calls DeleteTableTemp and returns an empty table.
        ''' Calls the Oracle function and returns its cursor rows without saving anything. On failure it
        ''' shows the message in a MessageBox, drops TablaActiva and returns an empty DataTable.
        ''' </summary>
        Public Function GetComprobantesOracle_SP_TEST(ByVal OptionPackage As Integer, ByVal FHAINI As Integer, ByVal FHAFIN As Integer, ByVal RFC As String, ByVal m_Servidor As String,
                                                ByVal m_protocolo As String, ByVal m_puerto As String, ByVal m_Service_Name As String, ByVal m_database As String, ByVal m_usuario As String,
                                                ByVal m_password As String, ByVal PaqueteOracle As String, ByVal FuncionOracle As String, ByVal TipoComprobante As String, ByVal TablaActiva As String) As DataTable
            Dim dsDatos As New DataSet
            Dim dsDatosMisma As New DataSet
            Dim NewDtDIOT As New DataTable

            Try
                Dim CnOracle As New OracleConnection("Data Source= (DESCRIPTION = (ADDRESS = (PROTOCOL = " + m_protocolo + ")(HOST = " + m_Servidor + ")(PORT = " + m_puerto + "))(CONNECT_DATA = (SERVICE_NAME = " + m_Service_Name + ")));User Id = " + m_usuario + "; Password = " + m_password + "; Connection Timeout=60;")
                CnOracle.Open()

                Dim cmd As OracleCommand = New OracleCommand()

                cmd.Connection = CnOracle
                cmd.CommandText = String.Format("{0}.{1}.{2}", m_database, PaqueteOracle, FuncionOracle)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.BindByName = True

                cmd.Parameters.Add(New OracleParameter("P_FECHAINI", OracleDbType.Decimal)).Value = FHAINI
                cmd.Parameters.Add(New OracleParameter("P_FECHAFIN", OracleDbType.Decimal)).Value = FHAFIN
                cmd.Parameters.Add(New OracleParameter("P_RFC", OracleDbType.Varchar2)).Value = RFC
                cmd.Parameters.Add("v_Return ", OracleDbType.RefCursor).Direction = ParameterDirection.ReturnValue

                Dim dataAdapterOracle As New OracleDataAdapter(cmd)

                Try
                    dataAdapterOracle.MissingMappingAction = MissingMappingAction.Passthrough
                    dataAdapterOracle.Fill(dsDatosMisma, TablaActiva)

                    If Not dsDatosMisma.Tables(0) Is Nothing Then
                        Return dsDatosMisma.Tables(0)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    CnOracle.Close()
                    MessageBox.Show(ex.Message)
                    DeleteTableTemp(TablaActiva)
                    Return NewDtDIOT
                Finally
                    CnOracle.Close()
                End Try
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                DeleteTableTemp(TablaActiva)
                Return NewDtDIOT
            End Try
        End Function

#End Region

    End Class

End Namespace
