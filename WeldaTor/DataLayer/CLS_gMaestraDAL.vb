Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports Oracle.ManagedDataAccess.Client
Imports System.Data.SqlClient
Imports System.Text
Imports System.Globalization
Imports LORVAVEX.MINETRA.Satelites
Imports LORVAVEX.MINETRA.Satelites.Guardata.Core
Imports LORVAVEX.MINETRA.Satelites.Guardata.Core.EntityObjects
Namespace DataLayer
Public Class CLS_gMaestraDAL : Inherits LORVAVEX.MINETRA.Satelites.Guardata.Core.DataLayer.CLS_gMaestraDAL

    ''' <summary>
    ''' FHAINI and FHAFIN must be yyyyMMdd integers, because both are later parsed with that
    ''' exact format. Returns "" on success and error text otherwise. On success the working
    ''' table is kept, so GetResultados can read it afterwards.
    ''' </summary>
    Public Function ImportarFenreVikGuardata(ByVal FHAINI As Integer,
                                   ByVal FHAFIN As Integer,
                                   ByVal m_Servidor As String,
                                   ByVal m_protocolo As String,
                                   ByVal m_puerto As String,
                                   ByVal m_Service_Name As String,
                                   ByVal m_database As String,
                                   ByVal m_usuario As String,
                                   ByVal m_password As String,
                                   ByVal Origen As String,
                                   ByVal PaqueteOracle As String,
                                   ByVal FuncionProveedores As String,
                                   ByVal Procedimiento As String, ByVal MultiEmpresa As Integer, ByVal LicenciaM As String, ByVal Id_proyecto As Integer, ByVal ConexionStringNuevo As String, ByVal TablaActiva As String, ByVal RFC_Empresa As String) As String
        Dim DsINFO As New DataSet
        Dim DSORACLE As New DataSet
        Dim SBErrores As New System.Text.StringBuilder
        Dim total As Integer = 0
        Dim TablaActivaSql As String = QuoteName(TablaActiva)
        Dim cnLorvavex As SqlConnection = Nothing
        Dim cn As OracleConnection = Nothing
        Try
            '       Elimino el Temporal para que lo vuelva a crear
            SBErrores.AppendLine($"IF OBJECT_ID (N'dbo.{TablaActivaSql.Replace("'", "''")}', N'U') IS NOT NULL  BEGIN")
            SBErrores.AppendLine($"DROP TABLE {TablaActivaSql}")
            SBErrores.AppendLine($"END")

            If Not String.IsNullOrEmpty(ConexionStringNuevo) Then
                Me.ConnectionString = ConexionStringNuevo
            End If

            Dim D_Maestra As New CLS_MAESTRA With {.ConnectionString = Me.ConnectionString}
            Dim HeaderTableName As String = D_Maestra.GetHeaderTableName("gMaestra")
            ' This expects TablaActiva not to exist yet. If it does, CREATE fails, and the
            ' outer Catch drops the table and returns the message, so the next call starts
            ' clean. The key (documento, empresa) also becomes the key of the in-memory table
            ' below.
            Dim sbBegin As String = String.Format("CREATE TABLE [dbo].{0} ([documento] [nvarchar](100) not NULL,[serie] [nvarchar](500) NULL,[folio] [nvarchar](100) NULL,[ORIGEN] [nvarchar](100) NULL,[tipoComprobante] [nvarchar](100) NULL,[fechaEmision] [varchar](50) NULL,[fechaTimbrado] [varchar](50) NULL,[rfcEmisor] [nvarchar](50) NULL,[razonsocialEmisor] [nvarchar](3000) NULL,[rfcReceptor] [nvarchar](50) NULL,[razonsocialReceptor] [nvarchar](3000) NULL,[total] [varchar](80) NULL,[empresa] [varchar](50) NOT NULL, Accion [nvarchar](50) , FHA_CAMBIO [DATETIME],Encontrados int PRIMARY KEY ([documento],[empresa]))", TablaActivaSql)
            SqlHelper.ExecuteNonQuery(sbBegin, Me.ConnectionString)

            'establecemos conexion con nuestra base de datos de cliente
            cnLorvavex = New SqlConnection(Me.ConnectionString)
            cnLorvavex.Open()

            'Utilizaremos un sqlDataAdapter para poder insertar en nuestra base de datos de nuestro cliente
            ' AddWithKey copies the primary key into the DataTable. SqlCommandBuilder needs it
            ' to generate the update and delete commands, and Rows.Add then rejects a repeated
            ' (documento, empresa) pair.
            Dim da As New SqlDataAdapter("SELECT * FROM " & TablaActivaSql, cnLorvavex) With {.MissingSchemaAction = MissingSchemaAction.AddWithKey}
            Dim scb As New SqlCommandBuilder(da)
            da.InsertCommand = scb.GetInsertCommand()
            da.UpdateCommand = scb.GetUpdateCommand()
            da.DeleteCommand = scb.GetDeleteCommand()
            da.Fill(DsINFO, TablaActiva)

            '############################### CONEXION ORACLE ################################################
            '' Leer datos de la tabla de proveedores
            Dim constring As String = String.Format("Data Source=(DESCRIPTION=(ADDRESS=(PROTOCOL={0})(HOST={1})(PORT={2}))(CONNECT_DATA=(SERVICE_NAME={3})));User Id = {4}; Password = {5}; Connection Timeout=60; ",
                                                    m_protocolo,
                                                    m_Servidor,
                                                    m_puerto,
                                                    m_Service_Name,
                                                    m_usuario,
                                                    m_password)
            cn = New OracleConnection(constring)
            Try
                cn.Open()
            Catch ex As Exception
                cn.Close()
                cnLorvavex.Close()
                Return ex.ToString()
            End Try

            Dim ora As New OracleCommand
            Try
                ' Se asignan Parametros
                ora.Connection = cn
                ' This resolves to schema.package.function. Declaring it a stored procedure
                ' with a RefCursor ReturnValue makes the provider call it as a function.
                ' BindByName matches parameters by name rather than by position.
                ora.CommandText = $"{m_database}.{PaqueteOracle}.{FuncionProveedores}"
                ora.CommandType = CommandType.StoredProcedure
                ora.BindByName = True

                ora.Parameters.Add(New OracleParameter("P_FECHAINI", OracleDbType.Decimal)).Value = FHAINI
                ora.Parameters.Add(New OracleParameter("P_FECHAFIN", OracleDbType.Decimal)).Value = FHAFIN
                'Parámetro  que retornará la función
                ora.Parameters.Add("v_Return ", OracleDbType.RefCursor).Direction = ParameterDirection.ReturnValue
                Dim DaOracle As New OracleDataAdapter(ora)

                DaOracle.Fill(DSORACLE, TablaActiva)
                ' Total counts every row the Oracle function returned, before the RFC filter.
                ' Every kept row stores it in Encontrados. For example, 500 returned and 120
                ' matching gives 120 rows, each with Encontrados = 500.
                If DSORACLE.Tables(0).Rows.Count = 0 Then
                    total = 0
                Else
                    total = DSORACLE.Tables(0).Rows.Count()
                End If

            Catch ex As Exception
                SqlHelper.ExecuteNonQuery(SBErrores.ToString(), Me.ConnectionString)
                cn.Close()
                cnLorvavex.Close()
                Return ex.ToString()
            End Try

            'Filtramos la información de oracle por el RFC de la empresa
            Dim MapRows As DataRow() = Nothing
            ' A null RFC becomes "". Single quotes are doubled because the value is placed
            ' inside a DataTable.Select string literal.
            Dim RfcFiltro As String = If(RFC_Empresa, String.Empty).Replace("'", "''")
            Select Case Origen
                Case CLS_gMaestraInfo.TipoComprobanteFenreVik.Proveedor.ToString
                    MapRows = DSORACLE.Tables(0).Select($"RFCRECEPTOR='{RfcFiltro}'")
                Case CLS_gMaestraInfo.TipoComprobanteFenreVik.Acreedor.ToString
                    MapRows = DSORACLE.Tables(0).Select($"RFCRECEPTOR='{RfcFiltro}'")
                Case CLS_gMaestraInfo.TipoComprobanteFenreVik.Cliente.ToString
                    MapRows = DSORACLE.Tables(0).Select($"RFCEMISOR='{RfcFiltro}'")

            End Select

            'validamos si se encontraron comprobantes asociados al RFC
            ' The working table stays in place, empty, and the caller gets this message
            ' instead of "".
            If MapRows.Length = 0 Then
                cn.Close()
                cnLorvavex.Close()
                Return "No se encontraron comprobantes asociados al RFC configurado en el proyecto"
            End If
            'Cargamos nuestra tabla a importar
            For Each Row As DataRow In MapRows
                ' A failing row is skipped silently. A DBNull documento makes CStr throw, and
                ' a repeated (documento, empresa) pair makes Rows.Add throw, so such rows
                ' never reach SQL Server.
                Try
                    If String.IsNullOrEmpty(CStr(Row("documento"))) Then Continue For

                    Dim NewCompo As DataRow = DsINFO.Tables(TablaActiva).NewRow
                    NewCompo("documento") = Row("documento")
                    NewCompo("serie") = Row("serie")
                    NewCompo("folio") = Row("folio")
                    NewCompo("ORIGEN") = Row("ORIGEN")
                    NewCompo("tipoComprobante") = Row("tipoComprobante")

                    If IsDBNull(Row("fechaEmision")) Then
                        NewCompo("fechaEmision") = DBNull.Value
                    Else
                        NewCompo("fechaEmision") = Row("fechaEmision")
                    End If
                    If IsDBNull(Row("fechaTimbrado")) Then
                        NewCompo("fechaTimbrado") = DBNull.Value
                    Else
                        NewCompo("fechaTimbrado") = Row("fechaTimbrado")
                    End If
                    NewCompo("rfcEmisor") = Row("rfcEmisor")
                    NewCompo("razonsocialEmisor") = Row("razonsocialEmisor")
                    NewCompo("rfcReceptor") = Row("rfcReceptor")
                    NewCompo("razonsocialReceptor") = Row("razonsocialReceptor")
                    NewCompo("total") = Row("total")
                    NewCompo("empresa") = Row("empresa")
                    ' Accion and FHA_CAMBIO start blank. GetResultados later reads Accion from
                    ' this table to report what was done per document.
                    NewCompo("Accion") = ""
                    NewCompo("FHA_CAMBIO") = DBNull.Value
                    NewCompo("Encontrados") = total

                    DsINFO.Tables(TablaActiva).Rows.Add(NewCompo)

                Catch ex As Exception

                End Try
            Next

            'Realizamos transaccion en nuestra base de datos
            ' Either all inserts commit or none do. On failure the rollback is followed by
            ' dropping the working table.
            Dim LorvavexTransa = cnLorvavex.BeginTransaction

            da.InsertCommand.Transaction = LorvavexTransa
            da.UpdateCommand.Transaction = LorvavexTransa
            da.DeleteCommand.Transaction = LorvavexTransa
            Try
                da.Update(DsINFO, TablaActiva)
                LorvavexTransa.Commit()
            Catch ex As Exception
                LorvavexTransa.Rollback()
                SqlHelper.ExecuteNonQuery(SBErrores.ToString(), Me.ConnectionString)
                cn.Close()
                cnLorvavex.Close()
                Return ex.ToString()
            End Try
            'Al final realizamos la importacion
            Dim FechaInicial As String = ""
            Dim FechaFinal As String = ""

            Dim dt As New DataTable
            Try
                'Formateamos la fecha a yyyy-mm-dd
                ' A value that is not a valid yyyyMMdd date throws here. The rethrow below
                ' reaches the outer Catch, which drops the working table and returns the
                ' message.
                FechaInicial = Date.ParseExact(CStr(FHAINI), "yyyyMMdd", CultureInfo.InvariantCulture).ToString("yyyy-MM-dd")
                FechaFinal = Date.ParseExact(CStr(FHAFIN), "yyyyMMdd", CultureInfo.InvariantCulture).ToString("yyyy-MM-dd")

                dt = InsertRegistrosFenreVik(TablaActiva, Origen, Me.ConnectionString, RFC_Empresa, FechaInicial, FechaFinal)
                ' The script reports failure through an ErrorMessage column in its first row
                ' rather than by raising an error, so it has to be checked explicitly.
                If Not dt Is Nothing AndAlso dt.Rows.Count >= 1 Then
                    If Not String.IsNullOrEmpty(dt.Rows(0)("ErrorMessage").ToString()) Then
                        Throw New System.Exception(dt.Rows(0)("ErrorMessage").ToString())
                    End If
                End If
            Catch ex As Exception
                cn.Close()
                cnLorvavex.Close()
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                    Throw New System.Exception(String.Format("Error al Actualizar gMaestra({0}", dt.Rows(0)("ErrorMessage").ToString()))
                Else
                    Throw New System.Exception(String.Format("Error al Actualizar gMaestra({0}", ex.Message))
                End If
            End Try

            cn.Close()
            cnLorvavex.Close()

            Return ""
        Catch ex As Exception
            If cn IsNot Nothing Then cn.Close()
            If cnLorvavex IsNot Nothing Then cnLorvavex.Close()
            SqlHelper.ExecuteNonQuery(SBErrores.ToString(), Me.ConnectionString)
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Builds the per-UUID report from the master table, restricted to documents in
    ''' TablaActiva. It must run after a successful import, while TablaActiva still exists. The
    ''' whole batch runs as one command.
    ''' </summary>
    Public Function GetResultados(ByVal MaestraTable As String,
                                  ByVal Origen As String,
                                  ByVal RFC_Empresa As String,
                                  ByVal TablaActiva As String, ByVal ConexionNueva As String) As DataTable
        Dim sbResult As New StringBuilder
        Dim dtResult As DataTable
        ' A null RFC is sent as "", which matches no rows instead of failing the query.
        RFC_Empresa = If(RFC_Empresa, String.Empty).Replace("'", "''")
        TablaActiva = QuoteName(TablaActiva)
        sbResult.AppendLine("declare @Total int")
        sbResult.AppendLine("declare @TotalRFC int")

        ' All rows carry the same Encontrados, so any row gives the unfiltered total. It is
        ' NULL if the table is empty.
        sbResult.AppendLine($"select @Total = Encontrados from {TablaActiva}")
        If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.Proveedor.ToString Or Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.Acreedor.ToString Then
            sbResult.AppendLine($"select @TotalRFC= count(*) from {TablaActiva} where rfcreceptor='{RFC_Empresa}' ")
        Else
            sbResult.AppendLine($"select @TotalRFC= count(*) from {TablaActiva} where rfcemisor='{RFC_Empresa}' ")
        End If
        sbResult.AppendLine("create table #TMP_Cli (UUID nvarchar(100), Origen nvarchar(50),RFCEmisor nvarchar(50),RazonSocialEmisor nvarchar(1000),RFCReceptor nvarchar(50),RazonSocialReceptor nvarchar(1000),Accion nvarchar(50),RFC_Empresa nvarchar(50), Estatus nvarchar(50), Duplicados BIT, Encontrados int,EncontradosRFC int)")

        sbResult.AppendLine("create table #UUID_Dup (UUID nvarchar(100), Cantidad int, DuplicadoE Nvarchar(50))")
        sbResult.AppendLine("insert into #UUID_Dup ")
        ' Because (documento, empresa) is the key, a documento appears more than once only
        ' when it came under two or more empresa values.
        sbResult.AppendLine("SELECT documento, COUNT(documento), cast(1 as bit) ")
        sbResult.AppendLine($"FROM {TablaActiva} ")
        If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.Proveedor.ToString Or Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.Acreedor.ToString Then
            sbResult.AppendLine($"where rfcreceptor='{RFC_Empresa}'")
        Else
            sbResult.AppendLine($"where rfcemisor='{RFC_Empresa}'")

        End If
        sbResult.AppendLine("GROUP BY documento")
        sbResult.AppendLine("HAVING COUNT(documento) >1")


        sbResult.AppendLine("insert into #TMP_Cli ")
        sbResult.AppendLine("SELECT distinct GM.UUID,")
        If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.Proveedor.ToString Then
            sbResult.AppendLine("'Proveedores' as Origen,")
        Else
            If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.Acreedor.ToString Then
                sbResult.AppendLine("'Acreedores' as Origen,")
            Else
                sbResult.AppendLine("'Clientes' as Origen,")
            End If
        End If

        sbResult.AppendLine($"GM.RFCEmisor,GM.RazonSocialEmisor,GM.RFCReceptor,GM.RazonSocialReceptor,'','{RFC_Empresa}',case when GM.Cancelado=1 then 'Cancelado' else 'Vigente' end as Estatus, T.DuplicadoE ,@Total,@TotalRFC")
        sbResult.AppendLine($"FROM {MaestraTable} GM")
        ' Temp table columns take the tempdb collation, so an explicit collation is needed to
        ' compare them with the master table's UUID.
        sbResult.AppendLine($"left outer join #UUID_Dup T on T.UUID collate SQL_Latin1_General_CP1_CI_AS = Gm.UUID ")
        If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.Proveedor.ToString Then
            ' Creditor imports also match master rows with Origen 'Proveedores'. They are told
            ' apart only by the working table's Origen value 'ACREEDOR'.
            sbResult.AppendLine($"WHERE GM.num_doc> 0 and  GM.RFCReceptor ='{RFC_Empresa}' AND GM.Origen ='Proveedores' ")
            sbResult.AppendLine($"AND GM.UUID IN (SELECT DISTINCT documento FROM {TablaActiva} WHERE RFCReceptor ='{RFC_Empresa}' AND Origen ='PROVEEDOR' )")
        Else
            If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.Acreedor.ToString Then
                sbResult.AppendLine($"WHERE GM.num_doc> 0 and GM.RFCReceptor ='{RFC_Empresa}' AND GM.Origen ='Proveedores' ")
                sbResult.AppendLine($"AND GM.UUID IN (SELECT DISTINCT documento FROM {TablaActiva} WHERE RFCReceptor ='{RFC_Empresa}' AND Origen ='ACREEDOR' )")
            Else
                sbResult.AppendLine($"WHERE GM.num_doc> 0 and GM.RFCEmisor ='{RFC_Empresa}' AND GM.Origen ='Clientes' ")
                sbResult.AppendLine($"AND GM.UUID IN (SELECT DISTINCT documento FROM {TablaActiva} WHERE RFCEmisor ='{RFC_Empresa}' AND Origen in ('CLIENTE','POS','FACTURA GLOBAL','DETALLISTAS-EGRESOS','EBS','COSTEO','FILIAL' ))")
            End If
        End If

        sbResult.AppendLine("")


        ' Only the three known actions pass through. Anything else, including a blank Accion,
        ' is reported as 'Sin Accion'.
        sbResult.AppendLine("update RE set RE.Accion = case ")

        sbResult.AppendLine("when isnull(OB.Accion,'')='Actualizacion' then OB.Accion")
        sbResult.AppendLine("when isnull(OB.Accion,'')='Importacion' then OB.Accion")
        sbResult.AppendLine("when isnull(OB.Accion,'')='Eliminado' then OB.Accion")
        sbResult.AppendLine("else ")
        sbResult.AppendLine(vbTab & "'Sin Accion'")
        sbResult.AppendLine("end")

        sbResult.AppendLine("from #TMP_Cli RE, (SELECT  ")
        sbResult.AppendLine("    documento,Accion, MAX(FHA_CAMBIO ) AS fecha")
        sbResult.AppendLine("FROM ")
        sbResult.AppendLine($"{TablaActiva}")
        sbResult.AppendLine(vbTab & "group by documento,Accion) OB")
        sbResult.AppendLine(vbTab & "where RE.UUID collate Modern_Spanish_CI_AS =OB.documento  collate Modern_Spanish_CI_AS")
        If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.Proveedor.ToString Or Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.Acreedor.ToString Then
            sbResult.AppendLine($" and rfcreceptor='{RFC_Empresa}'")
        Else
            sbResult.AppendLine($" and rfcemisor='{RFC_Empresa}'")
        End If
        sbResult.AppendLine("")
        sbResult.AppendLine("select * from #TMP_Cli")
        ' The temp tables are dropped explicitly so that reusing the connection does not hit
        ' an existing #TMP_Cli.
        sbResult.AppendLine("drop table #TMP_Cli")
        sbResult.AppendLine("drop table #UUID_Dup")
        dtResult = SqlHelper.ExecuteDatatable(sbResult.ToString(), ConexionNueva)

        Return dtResult
    End Function

    ''' <summary>
    ''' Runs the merge script against the master, observation, grouping and modified tables. The
    ''' SQL executes on Me.ConnectionString, while ConexionActual is used only for the
    ''' table-name and book lookups.
    ''' </summary>
    Private Function InsertRegistrosFenreVik(ByVal TablaTemp As String,
                                    ByVal Origen As String, ByVal ConexionActual As String, ByVal RFC_Empresa As String, ByVal FHInicio As String, ByVal FHFin As String) As DataTable
        Try

            Dim D_Maestra As New CLS_MAESTRA With {.ConnectionString = ConexionActual}
            Dim HeaderTableName As String

            'Obtenemos las tablas que utilizaremos para el book
            HeaderTableName = D_Maestra.GetHeaderTableName("gMaestra")
            Dim TablaObservaciones As String = D_Maestra.GetHeaderTableName("gMaestraObservaciones")
            Dim TablaAgrupaciones As String = D_Maestra.GetHeaderTableName("gAgrupaciones")
            Dim TablaModificados As String = D_Maestra.GetHeaderTableName("gMaestraModificado")

            '##################################################################################
            Dim M_book As New CLS_Book With {.ConnectionString = ConexionActual}
            Dim BookInfo As CLS_BookInfo

            BookInfo = M_book.GetBook("gMaestra")
            Dim BookgMaestra As Integer = BookInfo.Id

            BookInfo = M_book.GetBook("gMaestraObservaciones")
            Dim BookgMaestraObservaciones As Integer = BookInfo.Id

            BookInfo = M_book.GetBook("gMaestraModificado")
            Dim BookGMaestraModificados As Integer = BookInfo.Id

            Dim query As String
            query = My.Resources.scr_ImportacionFenreVik
            ' The placeholders are replaced as plain text, so each resolved table name is
            ' inserted into the script exactly as returned.
            query = query.Replace("<GMAESTRA>", HeaderTableName)
            query = query.Replace("<AGRUPACION>", TablaAgrupaciones)
            query = query.Replace("<OBSERVACION>", TablaObservaciones)
            query = query.Replace("<BOOKMODIFICADOS>", TablaModificados)
            query = query.Replace("<TABLATEMPORAL>", TablaTemp)

            Dim _params As New Hashtable From {{"@RFC", RFC_Empresa}, {"@BOOKIDGMAESTRA", BookgMaestra}, {"@BOOKIDOBSERVACIONES", BookgMaestraObservaciones}, {"@BOOKIDMODIFICADOS", BookGMaestraModificados}, {"@FHINICIO", FHInicio}, {"@FHFIN", FHFin}, {"@ORIGEN", Origen}}

            Return SqlHelper.ExecuteDatatable(query, _params, Me.ConnectionString, 0)

        Catch ex As Exception
            ' Only the message is kept, prefixed with this method's name, and the original
            ' stack trace is dropped.
            Throw New System.Exception($"InsertRegistrosFenreVik: {ex.Message}")
        End Try
    End Function

    Private Shared Function QuoteName(ByVal name As String) As String
        Return "[" & If(name, String.Empty).Replace("]", "]]") & "]"
    End Function

End Class
End Namespace
