Imports System.Data.Common
Imports System.Data.SqlTypes
Imports LORVAVEX.EVRERA.DataAccess
Imports LORVAVEX.MINETRA.Satelites.Guardata.Core.EntityObjects
Imports LORVAVEX.MINETRA.Satelites.Guardata.Core
Imports Oracle.ManagedDataAccess.Client
Imports System.Data.SqlClient
Imports System.Text
Imports LORVAVEX.MINETRA.Satelites.Guardata.Core.DataLayer
Namespace DataLayer
    Public Class CLS_gMaestraDAL
        Inherits LORVAVEX.MINETRA.Satelites.Guardata.Core.DataLayer.CLS_gMaestraDAL


        ''' <summary>
        ''' FHAINI and FHAFIN must be yyyyMMdd integers, because both are later parsed with that
        ''' exact format. Returns "" on success and error text otherwise. On success the working
        ''' table is kept, so GetResultados can read it afterwards.
        ''' </summary>
        Public Function ImportarFenreVikGuardata(ByVal FHAINI As Integer, ByVal FHAFIN As Integer,
                                                  ByVal m_Servidor As String, ByVal m_protocolo As String, ByVal m_puerto As String,
                                                  ByVal m_Service_Name As String, ByVal m_database As String,
                                                  ByVal m_usuario As String, ByVal m_password As String, ByVal Origen As String,
                                                  ByVal PaqueteOracle As String, ByVal FuncionProveedores As String, ByVal Procedimiento As String, ByVal MultiEmpresa As Integer,
                                                  ByVal LicenciaM As String, ByVal Id_proyecto As Integer, ByVal ConexionStringNuevo As String, TablaActiva As String, RFC_Empresa As String) As String

            Dim Exito As String
            Dim Data As DataSet = New DataSet()
            Dim DataTemp As DataSet = New DataSet()
            Dim comandoInsert As String
            Dim sbQuery As New StringBuilder
            Dim Total As Integer = 0
            Try

                '       Elimino el Temporal para que lo vuelva a crear
                sbQuery.AppendLine(String.Format("IF OBJECT_ID (N'dbo.{0}', N'U') IS NOT NULL  BEGIN", TablaActiva))
                sbQuery.AppendLine(String.Format("DROP TABLE {0}", TablaActiva))
                sbQuery.AppendLine("END")

                If Not String.IsNullOrEmpty(ConexionStringNuevo) Then
                    Me.ConnectionString = ConexionStringNuevo
                End If

                Dim _M = New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA With {.ConnectionString = Me.ConnectionString}
                Dim maestra As String
                maestra = _M.GetHeaderTableName("gMaestra")

                ' This expects TablaActiva not to exist yet. If it does, CREATE fails, and the
                ' outer Catch drops the table and returns the message, so the next call starts
                ' clean. The key (documento, empresa) also becomes the key of the in-memory table
                ' below.
                SqlHelper.ExecuteNonQuery(String.Format("CREATE TABLE [dbo].[{0}] " +
                                        "([documento] [nvarchar](100) not NULL," +
                                        "[serie] [nvarchar](500) NULL," +
                                        "[folio] [nvarchar](100) NULL," +
                                        "[ORIGEN] [nvarchar](100) NULL," +
                                        "[tipoComprobante] [nvarchar](100) NULL," +
                                        "[fechaEmision] [varchar](50) NULL," +
                                        "[fechaTimbrado] [varchar](50) NULL," +
                                        "[rfcEmisor] [nvarchar](50) NULL," +
                                        "[razonsocialEmisor] [nvarchar](3000) NULL," +
                                        "[rfcReceptor] [nvarchar](50) NULL," +
                                        "[razonsocialReceptor] [nvarchar](3000) NULL," +
                                        "[total] [varchar](80) NULL," +
                                        "[empresa] [varchar](50) NOT NULL, Accion [nvarchar](50) , FHA_CAMBIO [DATETIME],Encontrados int PRIMARY KEY ([documento],[empresa]))", TablaActiva).ToString, Me.ConnectionString)


                Dim conn = New SqlClient.SqlConnection(Me.ConnectionString)
                conn.Open()
                comandoInsert = String.Format("SELECT * FROM {0}", TablaActiva)
                Dim myadapt As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(comandoInsert, conn)
                ' AddWithKey copies the primary key into the DataTable. SqlCommandBuilder needs it
                ' to generate the update and delete commands, and Rows.Add then rejects a repeated
                ' (documento, empresa) pair.
                myadapt.MissingSchemaAction = MissingSchemaAction.AddWithKey
                Dim LcbComando = New SqlCommandBuilder(myadapt)
                myadapt.InsertCommand = LcbComando.GetInsertCommand()
                myadapt.UpdateCommand = LcbComando.GetUpdateCommand()
                myadapt.DeleteCommand = LcbComando.GetDeleteCommand()
                myadapt.Fill(Data, TablaActiva)

                '' Leer datos de la tabla de proveedores
                Dim Oracle_BD As New Oracle.ManagedDataAccess.Client.OracleConnection(String.Format("Data Source=(DESCRIPTION=(ADDRESS=(PROTOCOL={0})" +
                                                                                            "(HOST={1})(PORT={2}))(CONNECT_DATA=(SERVICE_NAME={3})));" +
                                                                                            "User Id = {4}; Password = {5}; Connection Timeout=60; ",
                                                                                            m_protocolo, m_Servidor, m_puerto, m_Service_Name, m_usuario, m_password))
                Try

                    Oracle_BD.Open()

                Catch ex As Exception
                    Oracle_BD.Close()
                    conn.Close()
                    Return ex.ToString
                End Try

                Dim myCommand As New OracleCommand
                Try
                    ' Se asignan Parametros
                    myCommand.Connection = Oracle_BD
                    ' This resolves to schema.package.function. Declaring it a stored procedure
                    ' with a RefCursor ReturnValue makes the provider call it as a function.
                    ' BindByName matches parameters by name rather than by position.
                    myCommand.CommandText = String.Format("{0}.{1}.{2}", m_database, PaqueteOracle, FuncionProveedores)
                    myCommand.CommandType = CommandType.StoredProcedure
                    myCommand.BindByName = True
                    myCommand.Parameters.Add(New OracleParameter("P_FECHAINI", OracleDbType.Decimal)).Value = FHAINI
                    myCommand.Parameters.Add(New OracleParameter("P_FECHAFIN", OracleDbType.Decimal)).Value = FHAFIN
                    'Parámetro  que retornará la función 
                    myCommand.Parameters.Add("v_Return ", OracleDbType.RefCursor).Direction = ParameterDirection.ReturnValue

                    Dim OracleAdapter As New OracleDataAdapter(myCommand)

                    Dim sSql As String = ""

                    OracleAdapter.Fill(DataTemp, TablaActiva)
                    ' Total counts every row the Oracle function returned, before the RFC filter.
                    ' Every kept row stores it in Encontrados. For example, 500 returned and 120
                    ' matching gives 120 rows, each with Encontrados = 500.
                    If DataTemp.Tables(0).Rows.Count = 0 Then
                        Total = 0
                    Else
                        Total = DataTemp.Tables(0).Rows.Count
                    End If
                Catch ex As Exception
                    SqlHelper.ExecuteNonQuery(sbQuery.ToString, Me.ConnectionString)
                    Oracle_BD.Close()
                    conn.Close()
                    Return ex.ToString
                End Try

                Dim Rows As DataRow() = Nothing
                ' A null RFC becomes "". Single quotes are doubled because the value is placed
                ' inside a DataTable.Select string literal.
                Dim RFCFiltro As String = If(RFC_Empresa, "").Replace("'", "''")

                ' For supplier and creditor imports the company is the receiver. For POS it is the
                ' issuer.
                Select Case Origen
                    Case CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXPROVEEDOR.ToString
                        Rows = DataTemp.Tables(0).Select(String.Format("RFCRECEPTOR='{0}'", RFCFiltro))
                    Case CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXACREEDOR.ToString
                        Rows = DataTemp.Tables(0).Select(String.Format("RFCRECEPTOR='{0}'", RFCFiltro))
                    Case CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXPOS.ToString
                        Rows = DataTemp.Tables(0).Select(String.Format("RFCEMISOR='{0}'", RFCFiltro))
                End Select

                ' The working table stays in place, empty, and the caller gets this message
                ' instead of "".
                If Rows.Length = 0 Then
                    Exito = "No se encontraron comprobantes asociados al RFC configurado en el proyecto"
                    Return Exito
                End If

                For Each Org As DataRow In Rows
                    ' A failing row is skipped silently. A DBNull documento makes CStr throw, and
                    ' a repeated (documento, empresa) pair makes Rows.Add throw, so such rows
                    ' never reach SQL Server.
                    Try
                        If String.IsNullOrEmpty(CStr(Org("documento"))) Then
                            Continue For
                        End If
                        Dim RowGuardata As DataRow = Data.Tables(TablaActiva).NewRow()
                        RowGuardata.Item("documento") = Org("documento")
                        RowGuardata.Item("serie") = Org("serie")
                        RowGuardata.Item("folio") = Org("folio")
                        RowGuardata.Item("ORIGEN") = Org("ORIGEN")
                        RowGuardata.Item("tipoComprobante") = Org("tipoComprobante")
                        If IsDBNull(Org("fechaEmision")) Then
                            RowGuardata.Item("fechaEmision") = DBNull.Value
                        Else
                            RowGuardata.Item("fechaEmision") = Org("fechaEmision")
                        End If

                        If IsDBNull(Org("fechaTimbrado")) Then
                            RowGuardata.Item("fechaTimbrado") = DBNull.Value
                        Else
                            RowGuardata.Item("fechaTimbrado") = Org("fechaTimbrado")
                        End If
                        RowGuardata.Item("rfcEmisor") = Org("rfcEmisor")
                        RowGuardata.Item("razonsocialEmisor") = Org("razonsocialEmisor")
                        RowGuardata.Item("rfcReceptor") = Org("rfcReceptor")
                        RowGuardata.Item("razonsocialReceptor") = Org("razonsocialReceptor")
                        RowGuardata.Item("total") = Org("total")
                        RowGuardata.Item("empresa") = Org("empresa")
                        ' Accion and FHA_CAMBIO start blank. GetResultados later reads Accion from
                        ' this table to report what was done per document.
                        RowGuardata.Item("Accion") = ""
                        RowGuardata.Item("FHA_CAMBIO") = DBNull.Value
                        RowGuardata.Item("Encontrados") = Total

                        Data.Tables(TablaActiva).Rows.Add(RowGuardata)
                    Catch ex As Exception
                    End Try
                Next

                ' Either all inserts commit or none do. On failure the rollback is followed by
                ' dropping the working table.
                Dim tran As SqlClient.SqlTransaction = conn.BeginTransaction
                myadapt.InsertCommand.Transaction = tran
                myadapt.UpdateCommand.Transaction = tran
                myadapt.DeleteCommand.Transaction = tran

                Try
                    myadapt.Update(Data, TablaActiva)
                    tran.Commit()
                Catch ex As Exception
                    tran.Rollback()
                    SqlHelper.ExecuteNonQuery(sbQuery.ToString, Me.ConnectionString)
                    Oracle_BD.Close()
                    conn.Close()
                    Return ex.ToString
                End Try

                Dim Res As New DataTable
                Try
                    ' A value that is not a valid yyyyMMdd date throws here. The rethrow below
                    ' reaches the outer Catch, which drops the working table and returns the
                    ' message.
                    Dim FHAINI1 As String = DateTime.ParseExact(CStr(FHAINI), "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyy-MM-dd")
                    Dim FHAFIN1 As String = DateTime.ParseExact(CStr(FHAFIN), "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyy-MM-dd")


                    Res = InsertRegistrosFenreVik(TablaActiva, Origen, Me.ConnectionString, RFC_Empresa, FHAINI1, FHAFIN1)
                    ' The script reports failure through an ErrorMessage column in its first row
                    ' rather than by raising an error, so it has to be checked explicitly.
                    If Not Res Is Nothing AndAlso Res.Rows.Count >= 1 Then
                        If Not String.IsNullOrEmpty(Res(0)("ErrorMessage").ToString) Then
                            Throw New Exception(Res(0)("ErrorMessage").ToString)
                        End If
                    End If
                Catch ex As Exception
                    Oracle_BD.Close()
                    conn.Close()
                    If (Not Res Is Nothing AndAlso Res.Rows.Count > 0) Then
                        Throw New Exception(String.Format("Error al Actualizar gMaestra({0}", Res(0)("ErrorMessage").ToString))
                    Else
                        Throw New Exception(String.Format("Error al Actualizar gMaestra({0}", ex.Message))
                    End If
                End Try

                Oracle_BD.Close()
                conn.Close()

                Exito = ""
            Catch ex As Exception
                SqlHelper.ExecuteNonQuery(sbQuery.ToString, Me.ConnectionString)
                Exito = ex.Message
            End Try

            Return Exito

        End Function
        ''' <summary>
        ''' Builds the per-UUID report from the master table, restricted to documents in
        ''' TablaActiva. It must run after a successful import, while TablaActiva still exists. The
        ''' whole batch runs as one command.
        ''' </summary>
        Public Function GetResultados(ByVal MaestraTable As String, ByVal Origen As String, ByVal RFC_Empresa As String, ByVal TablaActiva As String, ByVal ConexionNueva As String) As DataTable
            Dim Res As DataTable
            Dim sbQuery = New StringBuilder
            sbQuery.AppendLine("declare @Total int")
            sbQuery.AppendLine("declare @TotalRFC int")
            ' All rows carry the same Encontrados, so any row gives the unfiltered total. It is
            ' NULL if the table is empty.
            sbQuery.AppendLine(String.Format("select @Total = Encontrados from {0}", TablaActiva))

            If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXPROVEEDOR.ToString Or Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXACREEDOR.ToString Then
                sbQuery.AppendLine(String.Format("select @TotalRFC= count(*) from {0} where rfcreceptor=@RFC ", TablaActiva))
            Else
                sbQuery.AppendLine(String.Format("select @TotalRFC= count(*) from {0} where rfcemisor=@RFC ", TablaActiva))
            End If

            sbQuery.AppendLine("create table #TMP_Cli (UUID nvarchar(100), Origen nvarchar(50),RFCEmisor nvarchar(50),RazonSocialEmisor nvarchar(1000),RFCReceptor nvarchar(50),RazonSocialReceptor nvarchar(1000),Accion nvarchar(50),RFC_Empresa nvarchar(50), Estatus nvarchar(50), Duplicados BIT, Encontrados int,EncontradosRFC int)")

            sbQuery.AppendLine("create table #UUID_Dup (UUID nvarchar(100), Cantidad int, DuplicadoE Nvarchar(50))")

            sbQuery.AppendLine("insert into #UUID_Dup ")
            ' Because (documento, empresa) is the key, a documento appears more than once only
            ' when it came under two or more empresa values.
            sbQuery.AppendLine("SELECT documento, COUNT(documento), cast(1 as bit) ")
            sbQuery.AppendLine(String.Format("FROM {0} ", TablaActiva))
            If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXPROVEEDOR.ToString Or Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXACREEDOR.ToString Then
                sbQuery.AppendLine("where rfcreceptor=@RFC")
            Else
                sbQuery.AppendLine("where rfcemisor=@RFC")
            End If
            sbQuery.AppendLine("GROUP BY documento")
            sbQuery.AppendLine("HAVING COUNT(documento) >1")

            sbQuery.AppendLine("insert into #TMP_Cli ")
            sbQuery.AppendLine("SELECT distinct GM.UUID,")
            If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXPROVEEDOR.ToString Then
                sbQuery.AppendLine("'Proveedores' as Origen,")
            ElseIf Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXACREEDOR.ToString Then
                sbQuery.AppendLine("'Acreedores' as Origen,")
            Else
                sbQuery.AppendLine("'Clientes' as Origen,")
            End If

            sbQuery.AppendLine("GM.RFCEmisor,GM.RazonSocialEmisor,GM.RFCReceptor,GM.RazonSocialReceptor,'',@RFC,case when GM.Cancelado=1 then 'Cancelado' else 'Vigente' end as Estatus, T.DuplicadoE ,@Total,@TotalRFC")
            sbQuery.AppendLine(String.Format("FROM {0} GM", MaestraTable))
            ' Temp table columns take the tempdb collation, so an explicit collation is needed to
            ' compare them with the master table's UUID.
            sbQuery.AppendLine(String.Format("left outer join #UUID_Dup T on T.UUID collate SQL_Latin1_General_CP1_CI_AS = Gm.UUID "))
            If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXPROVEEDOR.ToString Then
                ' Creditor imports also match master rows with Origen 'Proveedores'. They are told
                ' apart only by the working table's Origen value 'ACREEDOR'.
                sbQuery.AppendLine("WHERE GM.num_doc> 0 and  GM.RFCReceptor =@RFC AND GM.Origen ='Proveedores' ")
                sbQuery.AppendLine(String.Format("AND GM.UUID IN (SELECT DISTINCT documento FROM {0} WHERE RFCReceptor =@RFC AND Origen ='PROVEEDOR' )", TablaActiva))
            ElseIf Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXACREEDOR.ToString Then
                sbQuery.AppendLine("WHERE GM.num_doc> 0 and GM.RFCReceptor =@RFC AND GM.Origen ='Proveedores' ")
                sbQuery.AppendLine(String.Format("AND GM.UUID IN (SELECT DISTINCT documento FROM {0} WHERE RFCReceptor =@RFC AND Origen ='ACREEDOR' )", TablaActiva))
            Else
                sbQuery.AppendLine("WHERE GM.num_doc> 0 and GM.RFCEmisor =@RFC AND GM.Origen ='Clientes' ")
                sbQuery.AppendLine(String.Format("AND GM.UUID IN (SELECT DISTINCT documento FROM {0} WHERE RFCEmisor =@RFC AND Origen in ('CLIENTE','POS','FACTURA GLOBAL','DETALLISTAS-EGRESOS','EBS','COSTEO','FILIAL' ))", TablaActiva))
            End If
            sbQuery.AppendLine("")
            ' Only the three known actions pass through. Anything else, including a blank Accion,
            ' is reported as 'Sin Accion'.
            sbQuery.AppendLine("update RE set RE.Accion = case ")
            sbQuery.AppendLine("when isnull(OB.Accion,'')='Actualizacion' then OB.Accion")
            sbQuery.AppendLine("when isnull(OB.Accion,'')='Importacion' then OB.Accion")
            sbQuery.AppendLine("when isnull(OB.Accion,'')='Eliminado' then OB.Accion")
            sbQuery.AppendLine("else ")
            sbQuery.AppendLine(vbTab & "'Sin Accion'")
            sbQuery.AppendLine("end")
            sbQuery.AppendLine("from #TMP_Cli RE, (SELECT  ")
            sbQuery.AppendLine("    documento,Accion, MAX(FHA_CAMBIO ) AS fecha")
            sbQuery.AppendLine("FROM ")
            sbQuery.AppendLine(String.Format("{0}", TablaActiva))
            sbQuery.AppendLine(vbTab & "group by documento,Accion) OB")
            sbQuery.AppendLine(vbTab & "where RE.UUID collate Modern_Spanish_CI_AS =OB.documento  collate Modern_Spanish_CI_AS")

            If Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXPROVEEDOR.ToString Or Origen = CLS_gMaestraInfo.TipoComprobanteFenreVik.CBBOXACREEDOR.ToString Then
                sbQuery.AppendLine(" and rfcreceptor=@RFC")
            Else
                sbQuery.AppendLine(" and rfcemisor=@RFC")
            End If
            sbQuery.AppendLine("")
            sbQuery.AppendLine("select * from #TMP_Cli")
            ' The temp tables are dropped explicitly so that reusing the connection does not hit
            ' an existing #TMP_Cli.
            sbQuery.AppendLine("drop table #TMP_Cli")
            sbQuery.AppendLine("drop table #UUID_Dup")
            Dim Htab As New Hashtable
            ' A null RFC is sent as "", which matches no rows instead of failing the query.
            Htab.Add("@RFC", If(RFC_Empresa, ""))
            Res = SqlHelper.ExecuteDatatable(sbQuery.ToString, Htab, ConexionNueva, 0)
            Return Res
        End Function
        ''' <summary>
        ''' Runs the merge script against the master, observation, grouping and modified tables. The
        ''' SQL executes on Me.ConnectionString, while ConexionActual is used only for the
        ''' table-name and book lookups.
        ''' </summary>
        Private Function InsertRegistrosFenreVik(ByVal TablaTemp As String, ByVal Origen As String, ByVal ConexionActual As String, ByVal RFC_Empresa As String, ByVal FHInicio As String, ByVal FHFin As String) As DataTable

            Try

                Dim _M = New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA With {.ConnectionString = ConexionActual}
                Dim maestra As String
                Dim observacion As String
                Dim Agrupacion As String
                Dim Modificado As String

                maestra = _M.GetHeaderTableName("gMaestra")
                observacion = _M.GetHeaderTableName("gMaestraObservaciones")
                Agrupacion = _M.GetHeaderTableName("gAgrupaciones")
                Modificado = _M.GetHeaderTableName("gMaestraModificado")

                Dim _BL = New LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer.CLS_Book With {.ConnectionString = ConexionActual}
                Dim _Info = New LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.CLS_BookInfo
                Dim Book As Integer
                Dim Book2 As Integer
                Dim Book3 As Integer

                Book = _BL.GetBook("gMaestra").Id
                Book2 = _BL.GetBook("gMaestraObservaciones").Id
                Book3 = _BL.GetBook("gMaestraModificado").Id

                Dim ScriptSQL As String

                ' The placeholders are replaced as plain text, so each resolved table name is
                ' inserted into the script exactly as returned.
                ScriptSQL = My.Resources.scr_ImportacionFenreVik.Replace("<GMAESTRA>", maestra).Replace("<AGRUPACION>", Agrupacion).Replace("<OBSERVACION>", observacion).Replace("<BOOKMODIFICADOS>", Modificado).Replace("<TABLATEMPORAL>", TablaTemp)



                Dim Htab As New Hashtable
                Htab.Add("@RFC", RFC_Empresa)
                Htab.Add("@BOOKIDGMAESTRA", Book)
                Htab.Add("@BOOKIDOBSERVACIONES", Book2)
                Htab.Add("@BOOKIDMODIFICADOS", Book3)
                Htab.Add("@FHINICIO", FHInicio)
                Htab.Add("@FHFIN", FHFin)
                Htab.Add("@ORIGEN", Origen)


                Dim Res As DataTable
                Res = SqlHelper.ExecuteDatatable(ScriptSQL, Htab, Me.ConnectionString, 0)

                Return Res
            Catch ex As Exception
                ' Only the message is kept, prefixed with this method's name, and the original
                ' stack trace is dropped.
                Throw New Exception(String.Format("InsertRegistrosFenreVik: {0}", ex.Message))
            End Try

        End Function

    End Class
End Namespace
