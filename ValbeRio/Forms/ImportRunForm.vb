Imports WeldaTor.BusinessLayer
Imports WeldaTor.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.DefaultBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace Forms
    ''' <summary>
    ''' Runs the ERP import for the connections in List_dbConf over a date range. With m_EsConsulta = 1 it is only
    ''' the date-range dialog: Aceptar leaves m_FhaInicial/m_FhaFinal as yyyyMMdd, any other close leaves them empty.
    ''' Test = 1 shows what each connection's ERP function returns (frm_Test_SP) and imports nothing.
    ''' </summary>
    Public Class ImportRunForm
        ''' <summary>
        ''' 0 sends every connection to the global book connection. Any other value makes Conexion
        ''' build the connection from the row's project.
        ''' </summary>
        Public m_MultiEmpresa As Integer = 0
        ''' <summary>
        ''' An empty list makes Importa return an empty table and an empty error text.
        ''' </summary>
        Public List_dbConf As New List(Of CLS_Conf_Import_SPInfo)
        Public Test As Integer = 0
        ''' <summary>
        ''' Load and the Aceptar click test this flag before Test, so a date-range dialog never runs
        ''' a test or an import.
        ''' </summary>
        Public m_EsConsulta As Integer = 0
        ''' <summary>
        ''' These stay empty until FijaRango accepts a range. Importa and Prueba turn them into
        ''' integers with CInt.
        ''' </summary>
        Public m_FhaInicial As String = String.Empty
        Public m_FhaFinal As String = String.Empty

        Private Sub ImportRunForm_Load(sender As Object, e As EventArgs) Handles Me.Load
            FormNameBarStaticItem.Caption = Me.Name
            ' The form has no ribbon commands: Aceptar sits beside the dates.
            RibbonControl.Visible = False
            If m_EsConsulta = 1 Then
                Text = "Rango de fechas"
                GridControl1.Visible = False
                ErroresTextBox.Visible = False
                ' The height fits only the filter panel plus a 30-pixel margin, since the grid and
                ' error box are hidden.
                ClientSize = New Size(530, FiltroPanel.Height + 30)
            ElseIf Test = 1 Then
                Text = "Prueba de conexión ERP"
            End If
        End Sub

        Private Sub AceptarSimpleButton_Click(sender As Object, e As EventArgs) Handles AceptarSimpleButton.Click
            ' The range is checked first, so a start after the end stops before any dialog result,
            ' test or import.
            Dim msg As String = FijaRango(FhaInicialDateTimePicker.Value, FhaFinalDateTimePicker.Value)
            If msg <> "" Then
                MessageBox.Show(msg, "Fechas", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If m_EsConsulta = 1 Then
                DialogResult = DialogResult.OK
                Close()
                Exit Sub
            End If
            ' The Finally block restores the cursor and clears the message even when a test or
            ' import throws.
            Cursor = Cursors.WaitCursor
            SetProgramMessage("Procesando...")
            Try
                If Test = 1 Then
                    ' One result window is opened per connection, without waiting. If Prueba
                    ' throws, the connections after it are not tested, and the exception leaves
                    ' the handler.
                    For Each conf As CLS_Conf_Import_SPInfo In List_dbConf
                        Dim frm As New frm_Test_SP
                        frm.dtResult = Prueba(conf)
                        frm.Show()
                    Next
                Else
                    Dim errores As String = String.Empty
                    GridControl1.DataSource = Importa(errores)
                    GridView1.BestFitColumns()
                    ErroresTextBox.Text = errores
                    ' The error box appears only when at least one connection failed.
                    ErroresTextBox.Visible = errores <> ""
                End If
            Finally
                SetProgramMessage("")
                Cursor = Cursors.Default
            End Try
        End Sub

        ''' <summary>Takes the range as yyyyMMdd; returns the refusal text (and keeps the old range) when the start is after the end.</summary>
        Public Function FijaRango(ByVal fhaIni As Date, ByVal fhaFin As Date) As String
            ' Only the dates are compared, so a start of 18:00 and an end of 08:00 on the same day
            ' is accepted as a one-day range.
            If fhaIni.Date > fhaFin.Date Then Return "La fecha inicial no puede ser mayor que la fecha final."
            ' Both ends become eight digits with no separators, which is the form CInt needs in
            ' Importa and Prueba.
            m_FhaInicial = fhaIni.ToString("yyyyMMdd")
            m_FhaFinal = fhaFin.ToString("yyyyMMdd")
            Return ""
        End Function

        ''' <summary>Imports each connection for the range; returns the merged results, the failures go to errores ("" when none).</summary>
        Public Function Importa(ByRef errores As String) As DataTable
            ' The table starts with no columns. The first Merge brings in the columns of the first
            ' result.
            Dim resultados As New DataTable
            Dim sb As New System.Text.StringBuilder
            For Each conf As CLS_Conf_Import_SPInfo In List_dbConf
                Dim connString As String = String.Empty
                Dim tabla As String = String.Empty
                ' Each connection has its own Try, so a failure is recorded under its Origen and
                ' the loop goes on to the next connection.
                Try
                    ' Conexion runs before the table name is made. If it throws, tabla stays ""
                    ' and the Finally block drops nothing.
                    Dim rfc As String = Conexion(conf, connString)
                    tabla = TablaTemporal(conf)
                    Dim bal As New CLS_gMaestraBAL With {.ConnectionString = connString}
                    Dim msg As String = bal.ImportarFenreVikGuardata(CInt(m_FhaInicial), CInt(m_FhaFinal), conf.Servidor, conf.Protocolo, conf.Puerto, conf.Service_Name, conf.DataBase, conf.USR, conf.Password, conf.Origen, conf.Paquete, conf.Funcion, conf.Procedimiento, m_MultiEmpresa, conf.LicenciaM, conf.Id_Proyecto, connString, tabla, rfc)
                    If String.IsNullOrEmpty(msg) Then
                        Dim maestra As String = New LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.CLS_Book With {.ConnectionString = connString}.GetBook("gMaestra").HeaderTableName
                        ' The results must be read here, before the Finally block drops the
                        ' temporary table they depend on.
                        resultados.Merge(bal.GetResultados(maestra, conf.Origen, rfc, tabla, connString))
                    Else
                        sb.AppendLine(conf.Origen & ": " & msg)
                    End If
                Catch ex As Exception
                    sb.AppendLine(conf.Origen & ": " & ex.Message)
                Finally
                    ' The temporary table is dropped on the same connection whether the import
                    ' succeeded, returned an error or threw after the name was made.
                    If tabla <> "" Then
                        Dim dal As New WeldaTor.DataLayer.CLS_gConf_Import_SPDAL With {.ConnectionString = connString}
                        dal.DeleteTableTemp(tabla)
                    End If
                End Try
            Next
            ' The text has one line per failed connection, in the form "Origen: message".
            errores = sb.ToString()
            Return resultados
        End Function

        ''' <summary>What the connection's ERP function (Paquete.Funcion) returns for the range and its company's RFC.</summary>
        Public Function Prueba(ByVal conf As CLS_Conf_Import_SPInfo) As DataTable
            Dim connString As String = String.Empty
            ' Prueba has no Try of its own, so a connection or company failure reaches the caller.
            Dim rfc As String = Conexion(conf, connString)
            Return New WeldaTor.CLS_gImportMulti(connString).GetComprobantesOracle_SP_TEST(0, CInt(m_FhaInicial), CInt(m_FhaFinal), rfc, conf.Servidor, conf.Protocolo, conf.Puerto, conf.Service_Name, conf.DataBase, conf.USR, conf.Password, conf.Paquete, conf.Funcion, conf.Origen, TablaTemporal(conf))
        End Function

        ''' <summary>The company's connection as CLS_gImportMulti.Import resolves it (project of the row, or the global book); returns its RFC.</summary>
        Private Function Conexion(ByVal conf As CLS_Conf_Import_SPInfo, ByRef connString As String) As String
            If m_MultiEmpresa = 0 Then
                connString = LORVAVEX.PROCNASA.GLOBAL.CONFIG.CONN_STRING_BOOK
            Else
                ' The project lookup also rewrites the global CONFIG connection strings for that
                ' project. It returns Nothing for an empty or non-positive id, and that is refused
                ' below.
                Dim p = New WeldaTor.CLS_gImportMulti(String.Empty).VerifyGetSelectProject(conf.Id_Proyecto)
                If p Is Nothing Then Throw New Exception("La conexión no tiene proyecto.")
                connString = New CLS_DatabaseConnection().GetConnectionString(New CLS_DatabaseConnectionInfo With {.Server = p.EbookServer, .Database = p.EbookDatabase, .UserName = p.EbookUser, .Password = p.EbookPassword})
            End If
            ' The company is read on the chosen connection, and its RFC goes to the ERP calls.
            Dim info = New CLS_CompaniaBAL With {.ConnectionString = connString}.GetCompaniaInfo()
            If info Is Nothing Then Throw New Exception("No se ha Configurado la Empresa")
            Return info.Rfc
        End Function

        Private Shared Function TablaTemporal(ByVal conf As CLS_Conf_Import_SPInfo) As String
            ' The name joins the origin, the login and the unpadded hour, minute and second. For
            ' example, CLIENTE, login "ana" at 14:03:09 gives "TEMP_CLIENTEana1439".
            Return "TEMP_" + conf.Origen + LORVAVEX.PROCNASA.GLOBAL.gUsuario.Login + Now.Hour.ToString + Now.Minute.ToString + Now.Second.ToString
        End Function
    End Class
End Namespace
