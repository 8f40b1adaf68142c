' Lists the saved ERP import connections in a check-mark grid and turns the checked rows into
' CLS_Conf_Import_SPInfo objects, which it hands either to ImportRunForm or to ObtenRespuesta.
' Load reads the MultiEmpresa value once to decide which columns and ribbon buttons appear. Add,
' Modify and a confirmed Delete each reload the grid through LoadConf_FenreVik. The query buttons
' first show ImportRunForm modally to collect a start and end date, then call ObtenRespuesta,
' which for each connection resolves the project with VerifyGetSelectProject, builds a connection
' string, reads or asks for the RFC, asks for confirmation and runs EjecutaConsulta. The handlers
' share the bEnableEvents flag, the Splash control and conexionImportacion, while
' ObtenRespuestaCallBack and CallBack_GralCallBack form a second path that reaches the UI only
' through events.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook
Imports LORVAVEX.MINETRA.WinForms.Common
Imports WeldaTor.BusinessLayer
Imports WeldaTor.EntityObjects
Imports System.Data.SqlClient
Imports WeldaTor
Imports LORVAVEX.MINETRA.Satelites.Guardata.Core
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.Controls
Imports LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.DefaultBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports DevExpress.XtraBars

Namespace Forms
Public Class FenreVikConnectionListForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    ''' <summary>
    ''' Built at the end of Load over ListaGridView, so it must exist before any button is used.
    ''' Every handler reads the checked rows through SelectedCount and GetSelectedRow(i), and
    ''' indexes each returned row by column name, such as "SERVIDOR" or "NUM_DOC".
    ''' </summary>
    Private TempGridCheckMarksSelection As GridCheckMarksSelection
    ''' <summary>
    ''' Only the value 1 is tested for. It turns on the multi-company columns and buttons, is copied
    ''' into each child form, and is passed to GetEntityObjectList as the list filter. Load reads it
    ''' once, so it must be set before the form is shown.
    ''' </summary>
    Public m_MultiEmpresa As Integer = 0
    ''' <summary>
    ''' Holds the connection string built for the current connection in ObtenRespuesta and in
    ''' ObtenRespuestaCallBack. It is assigned back to bal.ConnectionString before
    ''' GetConnectionString is called, so each connection's string is built starting from the
    ''' previous one's value. It is then passed to EjecutaConsulta as NewConnString.
    ''' </summary>
    Dim conexionImportacion As String = String.Empty
    ''' <summary>
    ''' Created in Load only in multi-company mode and created again by the query handlers just
    ''' before they call ObtenRespuesta. ObtenRespuesta calls Splash.Show directly, so this field
    ''' must be set before it runs.
    ''' </summary>
    Private Splash As CTRL_LoadingSplash
    ''' <summary>
    ''' Created and wired to CallBack_GralCallBack in Load only when MultiEmpresa is not 0.
    ''' ObtenRespuestaCallBack fires every step through this object, so that path needs
    ''' multi-company mode.
    ''' </summary>
    Private CallBack As CLS_BackgroundCallBack

#Region "Propiedades y botones del ribbo"

    ''' <summary>
    ''' Passed to EjecutaConsulta as a plain Integer. The value 0 selects the row's Funcion field
    ''' (FuncionCSP or FuncionDSP), and any other value selects the matching Procedimiento field.
    ''' </summary>
    Private Enum OptionSource
        FuncionOracle = 0
        ProcedimientoOracle = 1
    End Enum

    ''' <summary>
    ''' Passed to EjecutaConsulta as a plain Integer. For CLIENTE rows, 0 selects the DSP package
    ''' and routine and 1 selects the CSP ones. The value 1 also makes EjecutaConsulta drop the
    ''' temporary table when the query returns Nothing.
    ''' </summary>
    Private Enum OptionPackage
        ComprobantesDia = 0
        ComprobantesCancelados = 1
    End Enum

    ''' <summary>
    ''' Shares its backing field with the public m_MultiEmpresa, so setting either one before Load
    ''' has the same effect.
    ''' </summary>
    Public Property MultiEmpresa() As Integer
        Get
            Return Me.m_MultiEmpresa
        End Get
        Set(ByVal value As Integer)
            Me.m_MultiEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' Only the login LORVAVEX may add, modify or delete; other users can still import and run
    ''' reports.
    ''' </summary>
    Private Sub FenreVikConnectionListForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Other users only get the three edit buttons disabled. The buttons stay visible, and
        ' Import, the query buttons and the test button keep working.
        If Not LORVAVEX.PROCNASA.GLOBAL.gUsuario.Login = "LORVAVEX" Then
            EliminarBarButtonItem.Enabled = False
            ModificarBarButtonItem.Enabled = False
            AgregarBarButtonItem.Enabled = False
        End If
        ' The company is read through CLS_CompaniaBAL with no connection string set here. When
        ' nothing comes back, a warning is shown and Close is called. Close does not leave this
        ' handler, so the column and button setup below still runs before the form closes.
        Dim BALogin As New CLS_CompaniaBAL
        Dim InfoEmpresa As LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.DefaultBooks.CLS_CompaniaInfo
        InfoEmpresa = BALogin.GetCompaniaInfo
        If InfoEmpresa Is Nothing Then
            Global.System.Windows.Forms.MessageBox.Show("No se ha Configurado la Empresa", "Alerta", Global.System.Windows.Forms.MessageBoxButtons.OK, Global.System.Windows.Forms.MessageBoxIcon.Warning)
            Close()
        End If
        ' In single-company mode the project, multi-company and license columns are hidden, along
        ' with five ribbon buttons. Two of those buttons, Estatus and Conteo, can be shown again
        ' with Ctrl+Shift+L through the KeyDown handler. In multi-company mode the title gets a
        ' suffix, the callback is wired and the spinner splash is created.
        If Me.m_MultiEmpresa = 0 Then
            ListaGridView.Columns("Id_Proyecto").Visible = False
            ListaGridView.Columns("MultiEmpresa").Visible = False
            ListaGridView.Columns("LicenciaM").Visible = False
            BarButtonIteActEstatus.Visibility = BarItemVisibility.Never
            BarButtonItemERPvsGuardata.Visibility = BarItemVisibility.Never
            EstatusBarButtonItem.Visibility = BarItemVisibility.Never
            ConteoBarButtonItem.Visibility = BarItemVisibility.Never
            HistorialConteoBarButtonItem.Visibility = BarItemVisibility.Never
        Else
            Me.Text = Me.Text & " MultiEmpresa"
            CallBack = New CLS_BackgroundCallBack
            AddHandler CallBack.GralCallBack, AddressOf CallBack_GralCallBack
            Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Spinner, DevExpress.Utils.HorzAlignment.Center)
        End If
        FormNameBarStaticItem.Caption = Me.Name
        ' The grid is filled first, and then the check-mark selection is attached to
        ' ListaGridView. LoadConf_FenreVik returns Nothing both when there are no rows and after a
        ' read error, and either case leaves the grid with no rows.
        ListaGridControl.DataSource = LoadConf_FenreVik()
        TempGridCheckMarksSelection = New GridCheckMarksSelection(Me.ListaGridView)
    End Sub

    Private Sub AgregarBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles AgregarBarButtonItem.ItemClick
        ' Opens the settings form in new-record mode with its multi-company check box ticked in
        ' both modes. The form is 710 wide in multi-company mode and 538 otherwise, with a height
        ' of 515 either way. ShowDialog blocks, so the reload on the last line runs only after the
        ' dialog closes, whether the user saved or cancelled.
        Dim Frm As New ErpConnectionSettingsForm
        Frm.Nuevo = True
        Frm.m_MultiEmpresa = Me.m_MultiEmpresa
        Frm.CheckEditMultiEmpresa.Checked = True
        If Me.MultiEmpresa = 1 Then
            Frm.Height = 515
            Frm.Width = 710
        Else
            Frm.Height = 515
            Frm.Width = 538
        End If
        Frm.ShowDialog()
        ListaGridControl.DataSource = LoadConf_FenreVik()
    End Sub

    Private Sub ModificarBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles ModificarBarButtonItem.ItemClick
        ' Modify needs exactly one checked row. With zero rows it only warns. With two or more it
        ' warns and also clears all the checks, so the user has to check the row again.
        If TempGridCheckMarksSelection.SelectedCount = 0 Then
            Global.System.Windows.Forms.MessageBox.Show("No se ha seleccionado Conexion a Modificar", "Alerta", Global.System.Windows.Forms.MessageBoxButtons.OK, Global.System.Windows.Forms.MessageBoxIcon.Warning)
            Exit Sub
        End If
        If TempGridCheckMarksSelection.SelectedCount = 1 Then
            Dim Frm As New ErpConnectionSettingsForm
            Frm.Nuevo = False
            ' Copies the checked row into the edit form. Unlike the CSP and DSP fields further
            ' down, these columns are read without an IsDBNull check. NUM_DOC becomes IDConexion
            ' and is the same key that the delete handler passes to Delete.
            Frm.txtservidor.Text = TempGridCheckMarksSelection.GetSelectedRow(0)("SERVIDOR")
            Frm.txtUsuario.Text = TempGridCheckMarksSelection.GetSelectedRow(0)("USR")
            Frm.txtpassword.Text = TempGridCheckMarksSelection.GetSelectedRow(0)("PASSWORD")
            Frm.DBComboBoxEdit.Text = TempGridCheckMarksSelection.GetSelectedRow(0)("DATABASE")
            Frm.txtNombreServicio.Text = TempGridCheckMarksSelection.GetSelectedRow(0)("SERVICE_NAME")
            Frm.txtPuerto.Text = TempGridCheckMarksSelection.GetSelectedRow(0)("PUERTO")
            Frm.txtProtocolo.Text = TempGridCheckMarksSelection.GetSelectedRow(0)("PROTOCOLO")
            Frm.IDConexion = TempGridCheckMarksSelection.GetSelectedRow(0)("NUM_DOC")
            Frm.TipoComprobante = TempGridCheckMarksSelection.GetSelectedRow(0)("ORIGEN")
            Frm.TextEditFuncion.EditValue = TempGridCheckMarksSelection.GetSelectedRow(0)("FUNCION")
            Frm.TextEditSP.EditValue = TempGridCheckMarksSelection.GetSelectedRow(0)("PROCEDIMIENTO")
            Frm.TextEditPaquete.EditValue = TempGridCheckMarksSelection.GetSelectedRow(0)("PAQUETE")

            If Me.MultiEmpresa = 1 Then
                Frm.Height = 515
                Frm.Width = 710
                ' The cell is compared with the string "True" through late binding. A Boolean True
                ' cell is converted to "True", so it matches and gives 1, and assigning 1 to
                ' Checked ticks the box. A False cell gives 0 and leaves it unticked.
                Frm.CheckEditMultiEmpresa.Checked = If(TempGridCheckMarksSelection.GetSelectedRow(0)("MultiEmpresa") = "True", 1, 0)
                Frm.TextEditLicencia.EditValue = TempGridCheckMarksSelection.GetSelectedRow(0)("LicenciaM")
                Frm.ProyectosLookUpEdit1.EditValue = TempGridCheckMarksSelection.GetSelectedRow(0)("Id_Proyecto")
                'paquetes y funciones y procedimientos 
                Frm.PaqueteCSPTextEdit.Text = If(IsDBNull(TempGridCheckMarksSelection.GetSelectedRow(0)("PaqueteCSP")) = False, TempGridCheckMarksSelection.GetSelectedRow(0)("PaqueteCSP"), "")
                Frm.FuncionCSPTextEdit.Text = If(IsDBNull(TempGridCheckMarksSelection.GetSelectedRow(0)("FuncionCSP")) = False, TempGridCheckMarksSelection.GetSelectedRow(0)("FuncionCSP"), "")
                Frm.ProcedimientoCSPTextEdit.Text = If(IsDBNull(TempGridCheckMarksSelection.GetSelectedRow(0)("ProcedimientoCSP")) = False, TempGridCheckMarksSelection.GetSelectedRow(0)("ProcedimientoCSP"), "")
                Frm.PaqueteDSPTextEdit.Text = If(IsDBNull(TempGridCheckMarksSelection.GetSelectedRow(0)("PaqueteDSP")) = False, TempGridCheckMarksSelection.GetSelectedRow(0)("PaqueteDSP"), "")
                Frm.FuncionDSPTextEdit.Text = If(IsDBNull(TempGridCheckMarksSelection.GetSelectedRow(0)("FuncionDSP")) = False, TempGridCheckMarksSelection.GetSelectedRow(0)("FuncionDSP"), "")
                Frm.ProcedimientoDSPTextEdit.Text = If(IsDBNull(TempGridCheckMarksSelection.GetSelectedRow(0)("ProcedimientoDSP")) = False, TempGridCheckMarksSelection.GetSelectedRow(0)("ProcedimientoDSP"), "")
            Else
                Frm.Height = 515
                Frm.Width = 538
            End If
            Frm.m_MultiEmpresa = Me.MultiEmpresa
            Frm.ShowDialog()
            ' Runs after the modal dialog closes. It reloads the grid whether or not anything was
            ' saved, then clears the checks so the next action starts with no rows selected.
            ListaGridControl.DataSource = LoadConf_FenreVik()
            TempGridCheckMarksSelection.ClearSelection()
        Else
            Global.System.Windows.Forms.MessageBox.Show("Solo se Puede Modificar un registro a la vez", "Alerta", Global.System.Windows.Forms.MessageBoxButtons.OK, Global.System.Windows.Forms.MessageBoxIcon.Warning)
            TempGridCheckMarksSelection.ClearSelection()
            Exit Sub
        End If

    End Sub

    Private Sub EliminarBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EliminarBarButtonItem.ItemClick
        Dim bl As New LORVAVEX.MINETRA.Satelites.Guardata.Core.BusinessLayer.CLS_Conf_Import_SPBAL
        Dim Resp As System.Windows.Forms.DialogResult
        Dim NumeroReg As Integer
        Dim IDConex As Integer
        ' This is the last index, not a count. With three checked rows NumeroReg is 2 and the loop
        ' visits 0, 1 and 2. With no rows it is -1, but the If below stops before the loop.
        NumeroReg = TempGridCheckMarksSelection.SelectedCount - 1
        If TempGridCheckMarksSelection.SelectedCount >= 1 Then
            Resp = Global.System.Windows.Forms.MessageBox.Show("Desea eliminar las Conexiones Seleccionados?", "Información", Global.System.Windows.Forms.MessageBoxButtons.YesNo, Global.System.Windows.Forms.MessageBoxIcon.Question)
            If Resp = Global.System.Windows.Forms.DialogResult.Yes Then
                For i = 0 To NumeroReg
                    ' Deletes one connection at a time by NUM_DOC. The grid stays bound to the old
                    ' table until the reload after the loop, so the selection indexes stay valid
                    ' throughout. There is no Try here, so an exception from Delete leaves this
                    ' handler, and the rows already deleted stay deleted.
                    IDConex = TempGridCheckMarksSelection.GetSelectedRow(i)("NUM_DOC")
                    bl.Delete(IDConex)
                Next
                ListaGridControl.DataSource = LoadConf_FenreVik()
                Global.System.Windows.Forms.MessageBox.Show("Conexiones Eliminadas", "Eliminar", MessageBoxButtons.OK)
                TempGridCheckMarksSelection.ClearSelection()
            End If
        Else
            Global.System.Windows.Forms.MessageBox.Show("No se ha seleccionado Conexion a Eliminar", "Alerta", Global.System.Windows.Forms.MessageBoxButtons.OK, Global.System.Windows.Forms.MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub ImportarBarButtonItem_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles ImportarBarButtonItem.ItemClick
        Dim List_dbConf As New List(Of CLS_Conf_Import_SPInfo)
        Dim ConfInfo As New CLS_Conf_Import_SPInfo
        ' bEnableEvents keeps a second run from starting while one is active. It is cleared here
        ' and set back to True on the success path, after the warning and in the Catch.
        If bEnableEvents Then
            ' The flag is cleared before the wait cursor is set. Every exit below (success, empty
            ' selection and Catch) restores both the flag and the cursor, so a new path added here
            ' must restore them too.
            bEnableEvents = False
            Cursor = Cursors.WaitCursor
            Try

                ' Builds one CLS_Conf_Import_SPInfo per checked row, in check order. In
                ' single-company mode the hidden columns are not read: MultiEmpresa is False,
                ' LicenciaM is empty and Id_Proyecto is 0. The CSP and DSP fields are left unset
                ' on this path.
                If TempGridCheckMarksSelection.SelectedCount >= 1 Then
                    'Llena la información de las conexiones
                    For i = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                        ConfInfo = New CLS_Conf_Import_SPInfo

                        ConfInfo.Servidor = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVIDOR")
                        ConfInfo.USR = TempGridCheckMarksSelection.GetSelectedRow(i)("USR")
                        ConfInfo.Password = TempGridCheckMarksSelection.GetSelectedRow(i)("PASSWORD")
                        ConfInfo.DataBase = TempGridCheckMarksSelection.GetSelectedRow(i)("DATABASE")
                        ConfInfo.Service_Name = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVICE_NAME")
                        ConfInfo.Puerto = TempGridCheckMarksSelection.GetSelectedRow(i)("PUERTO")
                        ConfInfo.Protocolo = TempGridCheckMarksSelection.GetSelectedRow(i)("PROTOCOLO")
                        ConfInfo.Origen = TempGridCheckMarksSelection.GetSelectedRow(i)("ORIGEN")
                        ConfInfo.Funcion = TempGridCheckMarksSelection.GetSelectedRow(i)("FUNCION")
                        ConfInfo.Procedimiento = TempGridCheckMarksSelection.GetSelectedRow(i)("PROCEDIMIENTO")
                        ConfInfo.Paquete = TempGridCheckMarksSelection.GetSelectedRow(i)("PAQUETE")
                        If Me.m_MultiEmpresa = 1 Then
                            ConfInfo.MultiEmpresa = TempGridCheckMarksSelection.GetSelectedRow(i)("MultiEmpresa")
                            ConfInfo.LicenciaM = TempGridCheckMarksSelection.GetSelectedRow(i)("LicenciaM")
                            ConfInfo.Id_Proyecto = TempGridCheckMarksSelection.GetSelectedRow(i)("Id_Proyecto")
                        Else
                            ConfInfo.MultiEmpresa = False
                            ConfInfo.LicenciaM = String.Empty
                            ConfInfo.Id_Proyecto = 0
                        End If

                        List_dbConf.Add(ConfInfo)
                    Next

                    ' The import form is shown non-modally with Test = 0, so this handler goes on
                    ' at once. It clears the checks and sets bEnableEvents back to True while the
                    ' import form is still open, which means another run can be started from this
                    ' list.
                    Dim FrmElegir_db As New ImportRunForm
                    FrmElegir_db.m_MultiEmpresa = Me.m_MultiEmpresa
                    FrmElegir_db.List_dbConf = List_dbConf
                    FrmElegir_db.Test = 0
                    FrmElegir_db.Show()
                    TempGridCheckMarksSelection.ClearSelection()
                    bEnableEvents = True
                    Cursor = Cursors.Default
                Else
                    Global.System.Windows.Forms.MessageBox.Show("Se debe seleccionar al menos una conexión para iniciar importacion", "Importar", Global.System.Windows.Forms.MessageBoxButtons.OK, Global.System.Windows.Forms.MessageBoxIcon.Warning)
                    TempGridCheckMarksSelection.ClearSelection()
                    bEnableEvents = True
                    Cursor = Cursors.Default
                End If
            Catch ex As Exception
                bEnableEvents = True
                Cursor = Cursors.Default
                Global.System.Windows.Forms.MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Updates the status of cancelled vouchers for one CLIENTE connection. It runs the
    ''' cancelled-voucher package (1) with the function source (0) outside test mode, and shows the
    ''' returned table in CfdiInvoiceReportForm. Load hides this button in single-company mode, so
    ''' when it is clicked, Splash already exists from Load.
    ''' </summary>
    Private Sub BarButtonIteActEstatus_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonIteActEstatus.ItemClick
        Dim List_dbConf As New List(Of CLS_Conf_Import_SPInfo)
        Dim ConfInfo As New CLS_Conf_Import_SPInfo

        If bEnableEvents Then
            bEnableEvents = False
            Cursor = Cursors.WaitCursor

            Try
                'Valida la selección
                If TempGridCheckMarksSelection.SelectedCount = 1 Then

                    ' Written as a loop, but the Exit For at the end stops after index 0. That is
                    ' the only checked row anyway, because of the SelectedCount = 1 check.
                    For i = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                        ConfInfo = New CLS_Conf_Import_SPInfo
                        ConfInfo.Servidor = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVIDOR")
                        ConfInfo.USR = TempGridCheckMarksSelection.GetSelectedRow(i)("USR")
                        ConfInfo.Password = TempGridCheckMarksSelection.GetSelectedRow(i)("PASSWORD")
                        ConfInfo.DataBase = TempGridCheckMarksSelection.GetSelectedRow(i)("DATABASE")
                        ConfInfo.Service_Name = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVICE_NAME")
                        ConfInfo.Puerto = TempGridCheckMarksSelection.GetSelectedRow(i)("PUERTO")
                        ConfInfo.Protocolo = TempGridCheckMarksSelection.GetSelectedRow(i)("PROTOCOLO")
                        ConfInfo.Origen = TempGridCheckMarksSelection.GetSelectedRow(i)("ORIGEN")
                        ConfInfo.Funcion = TempGridCheckMarksSelection.GetSelectedRow(i)("FUNCION")
                        ConfInfo.Procedimiento = TempGridCheckMarksSelection.GetSelectedRow(i)("PROCEDIMIENTO")
                        ConfInfo.Paquete = TempGridCheckMarksSelection.GetSelectedRow(i)("PAQUETE")
                        If Me.m_MultiEmpresa = 1 Then
                            ConfInfo.MultiEmpresa = TempGridCheckMarksSelection.GetSelectedRow(i)("MultiEmpresa")
                            ConfInfo.LicenciaM = TempGridCheckMarksSelection.GetSelectedRow(i)("LicenciaM")
                            ConfInfo.Id_Proyecto = TempGridCheckMarksSelection.GetSelectedRow(i)("Id_Proyecto")
                        Else
                            ConfInfo.MultiEmpresa = False
                            ConfInfo.LicenciaM = String.Empty
                            ConfInfo.Id_Proyecto = 0
                        End If
                        ' The CSP fields are needed because OptionPackage 1 makes EjecutaConsulta
                        ' read them for CLIENTE rows. Any other origin is refused here after the
                        ' flag and the cursor are restored.
                        If TempGridCheckMarksSelection.GetSelectedRow(i)("ORIGEN") = "CLIENTE" Then
                            ConfInfo.PaqueteCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("PaqueteCSP")
                            ConfInfo.FuncionCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("FuncionCSP")
                            ConfInfo.ProcedimientoCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("ProcedimientoCSP")
                            ConfInfo.PaqueteDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("PaqueteDSP")
                            ConfInfo.FuncionDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("FuncionDSP")
                            ConfInfo.ProcedimientoDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("ProcedimientoDSP")
                        Else
                            MessageBox.Show("La conexión no es de origen CLIENTE, no puede ejecutar el proceso con esta conexión.")
                            bEnableEvents = True
                            Cursor = Cursors.Default
                            Exit Sub
                        End If

                        List_dbConf.Add(ConfInfo)
                        Exit For
                    Next

                    SetProgramMessage("Obteniendo Fecha...")
                    Dim FhaIni As String = String.Empty
                    Dim FhaFin As String = String.Empty
                    ' ImportRunForm is reused as a modal date picker: m_EsConsulta = 1 marks it as
                    ' a query. After it closes, m_FhaInicial and m_FhaFinal hold the chosen range.
                    ' A blank value in either one is treated as a cancel.
                    Dim dtFechas As New ImportRunForm
                    dtFechas.m_MultiEmpresa = Me.m_MultiEmpresa
                    dtFechas.List_dbConf = List_dbConf
                    dtFechas.Test = 0
                    dtFechas.m_EsConsulta = 1
                    dtFechas.ShowDialog()
                    FhaIni = dtFechas.m_FhaInicial
                    FhaFin = dtFechas.m_FhaFinal

                    If String.IsNullOrWhiteSpace(FhaIni) OrElse String.IsNullOrWhiteSpace(FhaFin) Then
                        bEnableEvents = True
                        Cursor = Cursors.Default
                        SetProgramMessage("")
                        ' Hides the splash that Load created. No query spinner has been shown yet
                        ' at this point.
                        Splash.Hide()
                        Exit Sub
                    End If

                    ' Replaces the splash from Load with a new spinner instance. ObtenRespuesta
                    ' then calls Show on this instance for each progress step.
                    Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Spinner, DevExpress.Utils.HorzAlignment.Default)
                    Splash.Show("Espere un momento", "Procesando...")

                    ' The result is the table of the last connection, or Nothing if the user
                    ' declined the confirmation inside ObtenRespuesta. Either value is passed to
                    ' the report form as it is. DoEvents lets pending paint messages run before
                    ' the splash is hidden.
                    Dim dtConsulta As DataTable = ObtenRespuesta(FhaIni, FhaFin, OptionPackage.ComprobantesCancelados, OptionSource.FuncionOracle, List_dbConf, 0)
                    Application.DoEvents()
                    Splash.Hide()
                    Dim FrmRes As New CfdiInvoiceReportForm
                    FrmRes.dtRes = dtConsulta
                    FrmRes.Show()
                    bEnableEvents = True
                    Cursor = Cursors.Default
                    TempGridCheckMarksSelection.ClearSelection()
                    SetProgramMessage("")
                Else

                    ' Shown for any count other than 1, including zero, even though the text only
                    ' mentions selecting one connection.
                    MessageBox.Show("Solo puede seleccionar una conexión para iniciar el proceso.", "Actualizar estatus cancelados", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    bEnableEvents = True
                    Cursor = Cursors.Default
                    TempGridCheckMarksSelection.ClearSelection()
                    Splash.Hide()
                End If
            Catch ex As Exception
                bEnableEvents = True
                Cursor = Cursors.Default
                SetProgramMessage("")
                Splash.Hide()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs the day-voucher package (0) with the function source over one or more checked
    ''' connections, and discards the returned table. The user sees only the final message, so the
    ''' work that counts is what the query call itself does outside test mode.
    ''' </summary>
    Private Sub BarButtonItemERPvsGuardata_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemERPvsGuardata.ItemClick
        Dim List_dbConf As New List(Of CLS_Conf_Import_SPInfo)
        Dim ConfInfo As New CLS_Conf_Import_SPInfo
        Dim Question As Integer = 0

        If bEnableEvents Then
            bEnableEvents = False
            Cursor = Cursors.WaitCursor

            Try
                'Valida la selección
                If TempGridCheckMarksSelection.SelectedCount >= 1 Then

                    ' The box has OK and Cancel buttons.
                    Question = MessageBox.Show(String.Format("¿Desea iniciar el proceso con {0} ?", If(TempGridCheckMarksSelection.SelectedCount > 1, "las conexiones seleccionadas", "la conexión seleccionada")), "Pregunta", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)

                    ' Question holds the DialogResult as an Integer. The comparison is true only
                    ' when OK was pressed, and Cancel takes the Else branch, which restores the
                    ' flag.
                    If Question = DialogResult.OK Then

                        For i = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                            ConfInfo = New CLS_Conf_Import_SPInfo
                            ConfInfo.Servidor = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVIDOR")
                            ConfInfo.USR = TempGridCheckMarksSelection.GetSelectedRow(i)("USR")
                            ConfInfo.Password = TempGridCheckMarksSelection.GetSelectedRow(i)("PASSWORD")
                            ConfInfo.DataBase = TempGridCheckMarksSelection.GetSelectedRow(i)("DATABASE")
                            ConfInfo.Service_Name = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVICE_NAME")
                            ConfInfo.Puerto = TempGridCheckMarksSelection.GetSelectedRow(i)("PUERTO")
                            ConfInfo.Protocolo = TempGridCheckMarksSelection.GetSelectedRow(i)("PROTOCOLO")
                            ConfInfo.Origen = TempGridCheckMarksSelection.GetSelectedRow(i)("ORIGEN")
                            ConfInfo.Funcion = TempGridCheckMarksSelection.GetSelectedRow(i)("FUNCION")
                            ConfInfo.Procedimiento = TempGridCheckMarksSelection.GetSelectedRow(i)("PROCEDIMIENTO")
                            ConfInfo.Paquete = TempGridCheckMarksSelection.GetSelectedRow(i)("PAQUETE")
                            If m_MultiEmpresa = 1 Then
                                ConfInfo.MultiEmpresa = TempGridCheckMarksSelection.GetSelectedRow(i)("MultiEmpresa")
                                ConfInfo.LicenciaM = TempGridCheckMarksSelection.GetSelectedRow(i)("LicenciaM")
                                ConfInfo.Id_Proyecto = TempGridCheckMarksSelection.GetSelectedRow(i)("Id_Proyecto")
                            Else
                                ConfInfo.MultiEmpresa = False
                                ConfInfo.LicenciaM = String.Empty
                                ConfInfo.Id_Proyecto = 0
                            End If

                            ' Non-CLIENTE rows get only the DSP fields. That is enough, because
                            ' EjecutaConsulta reads only the DSP package and routine for PROVEEDOR
                            ' and other origins, whatever package option is passed.
                            If TempGridCheckMarksSelection.GetSelectedRow(i)("ORIGEN") = "CLIENTE" Then
                                ConfInfo.PaqueteCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("PaqueteCSP")
                                ConfInfo.FuncionCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("FuncionCSP")
                                ConfInfo.ProcedimientoCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("ProcedimientoCSP")
                                ConfInfo.PaqueteDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("PaqueteDSP")
                                ConfInfo.FuncionDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("FuncionDSP")
                                ConfInfo.ProcedimientoDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("ProcedimientoDSP")
                            Else
                                ConfInfo.PaqueteDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("PaqueteDSP")
                                ConfInfo.FuncionDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("FuncionDSP")
                                ConfInfo.ProcedimientoDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("ProcedimientoDSP")
                            End If

                            List_dbConf.Add(ConfInfo)
                        Next

                        SetProgramMessage("Obteniendo Fecha...")
                        Dim FhaIni As String = String.Empty
                        Dim FhaFin As String = String.Empty
                        Dim dtFechas As New ImportRunForm
                        dtFechas.m_MultiEmpresa = Me.m_MultiEmpresa
                        dtFechas.List_dbConf = List_dbConf
                        dtFechas.Test = 0
                        dtFechas.m_EsConsulta = 1
                        dtFechas.ShowDialog()
                        FhaIni = dtFechas.m_FhaInicial
                        FhaFin = dtFechas.m_FhaFinal

                        ' Returning from a cancelled date dialog needs no splash handling, because
                        ' the spinner is created only after this check.
                        If String.IsNullOrWhiteSpace(FhaIni) OrElse String.IsNullOrWhiteSpace(FhaFin) Then
                            bEnableEvents = True
                            Cursor = Cursors.Default
                            SetProgramMessage("")
                            Exit Sub
                        End If

                        Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Spinner, DevExpress.Utils.HorzAlignment.Default)
                        Splash.Show("Espere un momento", "Procesando...")

                        ' The return value is ignored. The finish message below appears even when
                        ' the confirmation was declined or an error was shown, because
                        ' ObtenRespuesta catches its own exceptions and returns normally.
                        ObtenRespuesta(FhaIni, FhaFin, OptionPackage.ComprobantesDia, OptionSource.FuncionOracle, List_dbConf, 0)
                        Application.DoEvents()
                        bEnableEvents = True
                        Cursor = Cursors.Default
                        TempGridCheckMarksSelection.ClearSelection()
                        SetProgramMessage("")
                        Splash.Hide()
                        MessageBox.Show("El proceso terminó la ejecución.")
                    Else
                        bEnableEvents = True
                        Cursor = Cursors.Default
                        SetProgramMessage("")
                    End If

                Else

                    MessageBox.Show("Se debe seleccionar al menos una conexión para iniciar el proceso.", "Conteo ERP", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    bEnableEvents = True
                    Cursor = Cursors.Default
                    TempGridCheckMarksSelection.ClearSelection()
                    SetProgramMessage("")
                End If

            Catch ex As Exception
                bEnableEvents = True
                Cursor = Cursors.Default
                SetProgramMessage("")
            End Try
        End If
    End Sub


    Private Sub ConteoCantidadesBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ConteoCantidadesBarButtonItem.ItemClick
        ' Opens the detail form modally without touching bEnableEvents or the check marks, so it
        ' works even while a flagged run is marked active.
        Dim Frm As New ConteoDetalleForm
        Frm.ShowDialog()

    End Sub

    Private Sub HistorialConteoBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles HistorialConteoBarButtonItem.ItemClick
        Try
            ' While another flagged operation is running the click is ignored silently. Otherwise
            ' the flag is held until the modal history form closes, and the Catch restores it if
            ' the form fails to open.
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor

                Dim Frm As New HistorialConteoForm
                Frm.ShowDialog()
                bEnableEvents = True
                Cursor = Cursors.Default
            End If
        Catch ex As Exception
            bEnableEvents = True
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Test run against the cancelled-voucher package for one CLIENTE connection, using the _TEST
    ''' query. The button becomes reachable once Ctrl+Shift+L shows it. A non-CLIENTE row is refused
    ''' with a warning.
    ''' </summary>
    Private Sub EstatusBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles EstatusBarButtonItem.ItemClick
        ' Unlike the other query buttons, this one does not use bEnableEvents, so it can run while
        ' a flagged operation is active. It passes Test = 1, which EjecutaConsulta turns into the
        ' _TEST query call.
        Dim List_dbConf As New List(Of CLS_Conf_Import_SPInfo)
        Dim ConfInfo As New CLS_Conf_Import_SPInfo

        'Valida la selección
        If TempGridCheckMarksSelection.SelectedCount = 1 Then

            For i = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                ConfInfo = New CLS_Conf_Import_SPInfo
                ConfInfo.Servidor = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVIDOR")
                ConfInfo.USR = TempGridCheckMarksSelection.GetSelectedRow(i)("USR")
                ConfInfo.Password = TempGridCheckMarksSelection.GetSelectedRow(i)("PASSWORD")
                ConfInfo.DataBase = TempGridCheckMarksSelection.GetSelectedRow(i)("DATABASE")
                ConfInfo.Service_Name = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVICE_NAME")
                ConfInfo.Puerto = TempGridCheckMarksSelection.GetSelectedRow(i)("PUERTO")
                ConfInfo.Protocolo = TempGridCheckMarksSelection.GetSelectedRow(i)("PROTOCOLO")
                ConfInfo.Origen = TempGridCheckMarksSelection.GetSelectedRow(i)("ORIGEN")
                ConfInfo.Funcion = TempGridCheckMarksSelection.GetSelectedRow(i)("FUNCION")
                ConfInfo.Procedimiento = TempGridCheckMarksSelection.GetSelectedRow(i)("PROCEDIMIENTO")
                ConfInfo.Paquete = TempGridCheckMarksSelection.GetSelectedRow(i)("PAQUETE")
                If Me.m_MultiEmpresa = 1 Then
                    ConfInfo.MultiEmpresa = TempGridCheckMarksSelection.GetSelectedRow(i)("MultiEmpresa")
                    ConfInfo.LicenciaM = TempGridCheckMarksSelection.GetSelectedRow(i)("LicenciaM")
                    ConfInfo.Id_Proyecto = TempGridCheckMarksSelection.GetSelectedRow(i)("Id_Proyecto")
                Else
                    ConfInfo.MultiEmpresa = False
                    ConfInfo.LicenciaM = String.Empty
                    ConfInfo.Id_Proyecto = 0
                End If
                If TempGridCheckMarksSelection.GetSelectedRow(i)("ORIGEN") = "CLIENTE" Then
                    ConfInfo.PaqueteCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("PaqueteCSP")
                    ConfInfo.FuncionCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("FuncionCSP")
                    ConfInfo.ProcedimientoCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("ProcedimientoCSP")
                    ConfInfo.PaqueteDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("PaqueteDSP")
                    ConfInfo.FuncionDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("FuncionDSP")
                    ConfInfo.ProcedimientoDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("ProcedimientoDSP")
                Else
                    MessageBox.Show("La conexión no es de origen CLIENTE, no puede hacerce la prueba con esta conexión.", "Actualizar estatus cancelados", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                List_dbConf.Add(ConfInfo)
                Exit For
            Next

            SetProgramMessage("Obteniendo Fecha...")
            Dim FhaIni As String = String.Empty
            Dim FhaFin As String = String.Empty
            Dim dtFechas As New ImportRunForm
            dtFechas.m_MultiEmpresa = Me.m_MultiEmpresa
            dtFechas.List_dbConf = List_dbConf
            dtFechas.Test = 0
            dtFechas.m_EsConsulta = 1
            dtFechas.ShowDialog()
            FhaIni = dtFechas.m_FhaInicial
            FhaFin = dtFechas.m_FhaFinal

            If String.IsNullOrWhiteSpace(FhaIni) OrElse String.IsNullOrWhiteSpace(FhaFin) Then
                Exit Sub
            End If

            ' The splash is created but not shown here. ObtenRespuesta shows it itself at its
            ' first progress step for each connection.
            Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Spinner, DevExpress.Utils.HorzAlignment.Default)
            Dim dtConsulta As DataTable = ObtenRespuesta(FhaIni, FhaFin, OptionPackage.ComprobantesCancelados, OptionSource.FuncionOracle, List_dbConf, 1)

            Splash.Hide()
            Dim FrmTst As New frm_Test_SP
            FrmTst.dtResult = dtConsulta
            FrmTst.Show()
            TempGridCheckMarksSelection.ClearSelection()
            MessageBox.Show("El proceso se ejecutó correctamente.")
        Else
            MessageBox.Show("Solo se puede selecciona una Conexion para iniciar la prueba", "Actualizar estatus cancelados", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TempGridCheckMarksSelection.ClearSelection()
        End If
    End Sub

    ''' <summary>
    ''' Test run of the day-voucher package (0) for one connection, with Test = 1. Unlike the
    ''' Estatus test, a non-CLIENTE row is accepted and gets only its DSP fields. The result is
    ''' shown modally, so the checks are cleared only after frm_Test_SP closes.
    ''' </summary>
    Private Sub ConteoBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ConteoBarButtonItem.ItemClick
        Dim List_dbConf As New List(Of CLS_Conf_Import_SPInfo)
        Dim ConfInfo As New CLS_Conf_Import_SPInfo

        'Valida la selección
        If TempGridCheckMarksSelection.SelectedCount = 1 Then

            For i = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                ConfInfo = New CLS_Conf_Import_SPInfo

                ConfInfo.Servidor = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVIDOR")
                ConfInfo.USR = TempGridCheckMarksSelection.GetSelectedRow(i)("USR")
                ConfInfo.Password = TempGridCheckMarksSelection.GetSelectedRow(i)("PASSWORD")
                ConfInfo.DataBase = TempGridCheckMarksSelection.GetSelectedRow(i)("DATABASE")
                ConfInfo.Service_Name = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVICE_NAME")
                ConfInfo.Puerto = TempGridCheckMarksSelection.GetSelectedRow(i)("PUERTO")
                ConfInfo.Protocolo = TempGridCheckMarksSelection.GetSelectedRow(i)("PROTOCOLO")
                ConfInfo.Origen = TempGridCheckMarksSelection.GetSelectedRow(i)("ORIGEN")
                ConfInfo.Funcion = TempGridCheckMarksSelection.GetSelectedRow(i)("FUNCION")
                ConfInfo.Procedimiento = TempGridCheckMarksSelection.GetSelectedRow(i)("PROCEDIMIENTO")
                ConfInfo.Paquete = TempGridCheckMarksSelection.GetSelectedRow(i)("PAQUETE")
                If Me.m_MultiEmpresa = 1 Then
                    ConfInfo.MultiEmpresa = TempGridCheckMarksSelection.GetSelectedRow(i)("MultiEmpresa")
                    ConfInfo.LicenciaM = TempGridCheckMarksSelection.GetSelectedRow(i)("LicenciaM")
                    ConfInfo.Id_Proyecto = TempGridCheckMarksSelection.GetSelectedRow(i)("Id_Proyecto")
                Else
                    ConfInfo.MultiEmpresa = False
                    ConfInfo.LicenciaM = String.Empty
                    ConfInfo.Id_Proyecto = 0
                End If

                If TempGridCheckMarksSelection.GetSelectedRow(i)("ORIGEN") = "CLIENTE" Then
                    ConfInfo.PaqueteCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("PaqueteCSP")
                    ConfInfo.FuncionCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("FuncionCSP")
                    ConfInfo.ProcedimientoCSP = TempGridCheckMarksSelection.GetSelectedRow(i)("ProcedimientoCSP")
                    ConfInfo.PaqueteDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("PaqueteDSP")
                    ConfInfo.FuncionDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("FuncionDSP")
                    ConfInfo.ProcedimientoDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("ProcedimientoDSP")
                Else
                    ConfInfo.PaqueteDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("PaqueteDSP")
                    ConfInfo.FuncionDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("FuncionDSP")
                    ConfInfo.ProcedimientoDSP = TempGridCheckMarksSelection.GetSelectedRow(i)("ProcedimientoDSP")
                End If
                List_dbConf.Add(ConfInfo)
                Exit For
            Next

            SetProgramMessage("Obteniendo Fecha...")
            Dim FhaIni As String = String.Empty
            Dim FhaFin As String = String.Empty
            Dim dtFechas As New ImportRunForm
            dtFechas.m_MultiEmpresa = Me.m_MultiEmpresa
            dtFechas.List_dbConf = List_dbConf
            dtFechas.Test = 0
            dtFechas.m_EsConsulta = 1
            dtFechas.ShowDialog()
            FhaIni = dtFechas.m_FhaInicial
            FhaFin = dtFechas.m_FhaFinal

            If String.IsNullOrWhiteSpace(FhaIni) OrElse String.IsNullOrWhiteSpace(FhaFin) Then
                Exit Sub
            End If

            Splash = New CTRL_LoadingSplash(Me, CTRL_LoadingSplash.eLoadingType.Spinner, DevExpress.Utils.HorzAlignment.Default)
            Dim dtConsulta As DataTable = ObtenRespuesta(FhaIni, FhaFin, OptionPackage.ComprobantesDia, OptionSource.FuncionOracle, List_dbConf, 1)

            Splash.Hide()
            Dim FrmTst As New frm_Test_SP
            FrmTst.dtResult = dtConsulta
            FrmTst.ShowDialog()
            TempGridCheckMarksSelection.ClearSelection()
        Else
            MessageBox.Show("Solo se puede selecciona una Conexion para iniciar la prueba", "ERP vs Guardata", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TempGridCheckMarksSelection.ClearSelection()
        End If
    End Sub

    ''' <summary>
    ''' Reads the connection list filtered by the MultiEmpresa value. Returns Nothing when there are
    ''' no rows, and also when reading fails, after the error is shown, because the function's
    ''' return value is still unset when the Catch exits.
    ''' </summary>
    Private Function LoadConf_FenreVik() As DataTable
        Dim BLL As New CLS_Conf_Import_SPBAL
        Dim BLLList As DataTable

        Try
            BLLList = BLL.GetEntityObjectList(Me.MultiEmpresa)
            ' A Nothing result from GetEntityObjectList would throw at Rows.Count and land in the
            ' Catch, which leads to the same Nothing return described above.
            If BLLList.Rows.Count > 0 Then
                LoadConf_FenreVik = BLLList
            Else
                LoadConf_FenreVik = Nothing
            End If
        Catch ex As Exception
            Global.System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Function

    'Este botón solo es de prueba
    Private Sub BarButtonItemTest_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemTest.ItemClick
        ' Test variant of Import. It needs exactly one checked row, and the warning below also
        ' appears when no row is checked.
        Dim List_dbConf As New List(Of CLS_Conf_Import_SPInfo)
        Dim ConfInfo As New CLS_Conf_Import_SPInfo

        'Valida la selección
        If TempGridCheckMarksSelection.SelectedCount = 1 Then

            For i = 0 To TempGridCheckMarksSelection.SelectedCount - 1
                ConfInfo = New CLS_Conf_Import_SPInfo
                ConfInfo.Servidor = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVIDOR")
                ConfInfo.USR = TempGridCheckMarksSelection.GetSelectedRow(i)("USR")
                ConfInfo.Password = TempGridCheckMarksSelection.GetSelectedRow(i)("PASSWORD")
                ConfInfo.DataBase = TempGridCheckMarksSelection.GetSelectedRow(i)("DATABASE")
                ConfInfo.Service_Name = TempGridCheckMarksSelection.GetSelectedRow(i)("SERVICE_NAME")
                ConfInfo.Puerto = TempGridCheckMarksSelection.GetSelectedRow(i)("PUERTO")
                ConfInfo.Protocolo = TempGridCheckMarksSelection.GetSelectedRow(i)("PROTOCOLO")
                ConfInfo.Origen = TempGridCheckMarksSelection.GetSelectedRow(i)("ORIGEN")
                ConfInfo.Funcion = TempGridCheckMarksSelection.GetSelectedRow(i)("FUNCION")
                ConfInfo.Procedimiento = TempGridCheckMarksSelection.GetSelectedRow(i)("PROCEDIMIENTO")
                ConfInfo.Paquete = TempGridCheckMarksSelection.GetSelectedRow(i)("PAQUETE")
                If Me.m_MultiEmpresa = 1 Then
                    ConfInfo.MultiEmpresa = TempGridCheckMarksSelection.GetSelectedRow(i)("MultiEmpresa")
                    ConfInfo.LicenciaM = TempGridCheckMarksSelection.GetSelectedRow(i)("LicenciaM")
                    ConfInfo.Id_Proyecto = TempGridCheckMarksSelection.GetSelectedRow(i)("Id_Proyecto")
                Else
                    ConfInfo.MultiEmpresa = False
                    ConfInfo.LicenciaM = String.Empty
                    ConfInfo.Id_Proyecto = 0
                End If
                List_dbConf.Add(ConfInfo)
            Next

            Dim FrmElegir_db As New ImportRunForm
            FrmElegir_db.m_MultiEmpresa = Me.m_MultiEmpresa
            FrmElegir_db.List_dbConf = List_dbConf
            ' Test = 1 is handed to ImportRunForm, which is shown non-modally, so the checks are
            ' cleared while that form is still open. No CSP or DSP fields are filled on this path.
            FrmElegir_db.Test = 1
            FrmElegir_db.Show()
            TempGridCheckMarksSelection.ClearSelection()
        Else
            MessageBox.Show("No se puede seleccionar mas de una Conexion para el Test", "Importar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TempGridCheckMarksSelection.ClearSelection()
            Exit Sub
        End If

    End Sub
#End Region
#Region "Ejecuta el proceso"
    ''' <summary>
    ''' Runs the query for each connection and returns the table of the last one processed; earlier
    ''' tables are overwritten. An empty list returns an empty table, not Nothing. A declined
    ''' confirmation for the last connection returns Nothing. An error is shown and the table held
    ''' at that moment is returned.
    ''' </summary>
    Public Function ObtenRespuesta(ByVal FhaIni As String, ByVal FhaFin As String, OptionPackage As Integer, OptionSource As Integer, List_dbConf As List(Of CLS_Conf_Import_SPInfo), Optional Test As Integer = 0) As DataTable
        Dim DtQuery As New DataTable
        ' The confirmation is asked only while this is False. Once OK is pressed it stays True,
        ' and later connections run without asking. For example, with three connections, Cancel on
        ' the first and OK on the second: the first gets Nothing, the second and third run, and
        ' the third's table is returned.
        Dim ComprobantesImporting As Boolean = False
        Try
            If List_dbConf.Count > 0 Then
                For Each itmConex As CLS_Conf_Import_SPInfo In List_dbConf
                    SetProgramMessage("")
                    SetProgramMessage("Conectando con el proyecto...")
                    Splash.Show("Procesando", "Obteniendo conexión al proyecto...")
                    System.Windows.Forms.Application.DoEvents()
                    Dim project As CLS_ProjectInfo
                    ' Besides returning the project, this call rewrites the global connection
                    ' settings in [GLOBAL].CONFIG for that project, so after a run over several
                    ' connections those settings belong to the last one.
                    project = VerifyGetSelectProject(itmConex.Id_Proyecto)
                    Splash.Show("Procesando", String.Format("Proyecto [{0}]...", project.ProjectName))
                    System.Windows.Forms.Application.DoEvents()
                    'PASO 1: Se obtiene la cadena de conexión que iniciará y terminará el proceso multiempresa
                    Dim importParamConnection As CLS_DatabaseConnectionInfo = New CLS_DatabaseConnectionInfo
                    ' The project's Ebook server, database, user and password feed
                    ' GetConnectionString. The resulting string is used both to read the company
                    ' RFC and, later, as NewConnString for the query.
                    importParamConnection.Server = project.EbookServer
                    importParamConnection.Database = project.EbookDatabase
                    importParamConnection.UserName = project.EbookUser
                    importParamConnection.Password = project.EbookPassword
                    Dim bal As CLS_DatabaseConnection = New CLS_DatabaseConnection
                    bal.ConnectionString = conexionImportacion
                    conexionImportacion = bal.GetConnectionString(importParamConnection)

                    Dim balCom As CLS_CompaniaBAL = New CLS_CompaniaBAL
                    balCom.ConnectionString = conexionImportacion

                    Dim infoCom As LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.DefaultBooks.CLS_CompaniaInfo
                    SetProgramMessage("")
                    Dim nRFC As String = String.Empty
                    SetProgramMessage("Obteniendo RFC...")
                    Try
                        ' The RFC is read from the company record on the project's connection. If
                        ' no record comes back, or the read throws, the user is asked for it
                        ' through CLS_Prompt, and the splash then shows whatever nRFC holds.
                        infoCom = balCom.GetCompaniaInfo()
                        If infoCom IsNot Nothing Then
                            nRFC = infoCom.Rfc
                        Else
                            'No hay datos en el sistema de Gestión Minetra
                            CLS_Prompt.Show("Parámetros", "RFC", nRFC)
                        End If
                        Splash.Show("Procesando", String.Format("RFC [{0}]...", nRFC))
                        System.Windows.Forms.Application.DoEvents()
                    Catch ex As Exception
                        CLS_Prompt.Show("Parámetros", "RFC", nRFC)
                    End Try

                    ' Inside the loop the list always has at least one item, so the test reduces
                    ' to Not ComprobantesImporting. And evaluates both sides, which has no effect
                    ' here.
                    If List_dbConf.Count >= 1 And Not ComprobantesImporting Then
                        If System.Windows.Forms.DialogResult.OK = Global.System.Windows.Forms.MessageBox.Show(
                            String.Format("¿Desea continuar y realizar la consulta con los parámetros{0} FechaInicial: {1} , FechaFinal: {2} y RFC: {3}?",
                                          vbNewLine, FhaIni, FhaFin, nRFC), "Pregunta", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) Then
                            ComprobantesImporting = True
                        Else
                            ComprobantesImporting = False
                        End If
                    End If

                    If ComprobantesImporting Then

                        SetProgramMessage("Ejecutando consulta...")
                        Splash.Show("Procesando", "Consultando ERP...")
                        ' FhaIni and FhaFin are strings, but EjecutaConsulta declares them
                        ' Integer, so they are converted at this call and must hold digits only. A
                        ' non-numeric value throws before EjecutaConsulta starts, and the outer
                        ' Catch shows that error and returns the current table.
                        DtQuery = EjecutaConsulta(OptionPackage, OptionSource, FhaIni, FhaFin, nRFC, itmConex, conexionImportacion, Test)
                        System.Windows.Forms.Application.DoEvents()

                    Else
                        ' A declined connection yields Nothing. If a later connection is accepted,
                        ' its table replaces this value.
                        DtQuery = Nothing
                    End If
                Next
            End If
            Return DtQuery

        Catch ex As Exception
            Global.System.Windows.Forms.MessageBox.Show(ex.Message)
            Return DtQuery
        End Try
    End Function

    ''' <summary>
    ''' Background variant that reaches the UI only through CallBack events handled in
    ''' CallBack_GralCallBack. AceptaFiltros is cleared at the start and is set only by the
    ''' CONTINUEPROCESS handler, so the query runs only if the user has confirmed by the time it is
    ''' checked. HIDELOADING and FINISHED fire once per connection, so the finish message appears
    ''' for each one. An exception ends the loop and is shown through the ERROR step.
    ''' </summary>
    Public Sub ObtenRespuestaCallBack(ByVal FhaIni As String, ByVal FhaFin As String, OptionPackage As Integer, OptionSource As Integer, List_dbConf As List(Of CLS_Conf_Import_SPInfo), Optional Test As Integer = 0)
        Dim DtQuery As New DataTable
        ' Shared with the CONTINUEPROCESS handler. It is reset once per call, not once per
        ' connection, so a single OK covers every remaining connection in the list.
        AceptaFiltros = False

        Try
            If List_dbConf.Count > 0 Then
                For Each itmConex As CLS_Conf_Import_SPInfo In List_dbConf

                    CallBack.FireEvent(New CLS_BackgroundResponseInfo With {
                                  .StepCustom = "SETPROGRAMMESSAGE",
                                  .StrValue = "Conectando con el proyecto..."})

                    Dim project As CLS_ProjectInfo
                    project = VerifyGetSelectProject(itmConex.Id_Proyecto)

                    'PASO 1: Se obtiene la cadena de conexión que iniciará y terminará el proceso multiempresa
                    Dim importParamConnection As CLS_DatabaseConnectionInfo = New CLS_DatabaseConnectionInfo
                    importParamConnection.Server = project.EbookServer
                    importParamConnection.Database = project.EbookDatabase
                    importParamConnection.UserName = project.EbookUser
                    importParamConnection.Password = project.EbookPassword
                    Dim bal As CLS_DatabaseConnection = New CLS_DatabaseConnection
                    bal.ConnectionString = conexionImportacion
                    conexionImportacion = bal.GetConnectionString(importParamConnection)

                    Dim balCom As CLS_CompaniaBAL = New CLS_CompaniaBAL
                    balCom.ConnectionString = conexionImportacion

                    Dim infoCom As LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.DefaultBooks.CLS_CompaniaInfo

                    Dim nRFC As String = String.Empty
                    ' Cleared for each connection, so an RFC typed for an earlier connection is
                    ' not reused when the next one's company read fails.
                    RFCCallBack = String.Empty
                    CallBack.FireEvent(New CLS_BackgroundResponseInfo With {
                                       .StepCustom = "SETPROGRAMMESSAGE",
                                       .StrValue = "Obteniendo RFC..."})

                    Try
                        infoCom = balCom.GetCompaniaInfo()
                        If infoCom IsNot Nothing Then
                            nRFC = infoCom.Rfc
                        Else
                            'No hay datos en el sistema de Gestión Minetra
                            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "PROMPTRFC"})
                        End If
                    Catch ex As Exception
                        CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "PROMPTRFC"})
                    End Try
                    ' The RFC typed at the prompt is used for the query, and the one read is shown in
                    ' the confirmation.
                    If String.IsNullOrEmpty(nRFC) Then nRFC = RFCCallBack Else RFCCallBack = nRFC

                    ' Inside the loop the count test is always true, so the confirmation step
                    ' fires only until it has been accepted. The date range travels as one
                    ' "start,end" string that the handler splits on the comma.
                    If List_dbConf.Count >= 1 And Not AceptaFiltros Then
                        CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {
                                           .StepCustom = "CONTINUEPROCESS",
                                           .StrValue = String.Format("{0},{1}", FhaIni, FhaFin)})
                    End If

                    If AceptaFiltros Then
                        CallBack.FireEvent(New CLS_BackgroundResponseInfo With {
                                     .StepCustom = "SETPROGRAMMESSAGE",
                                     .StrValue = "Ejecutando consulta..."})
                        ' The returned table is discarded in this variant. Only the side effects
                        ' of the query call remain.
                        EjecutaConsulta(OptionPackage, OptionSource, FhaIni, FhaFin, nRFC, itmConex, conexionImportacion, Test)
                    End If

                    CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {
                                       .StepCustom = "HIDELOADING"})

                    CallBack.FireEvent(New CLS_BackgroundResponseInfo() With {
                                       .StepCustom = "FINISHED"})

                Next
            End If
        Catch ex As Exception
            CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .StrValue = ex.Message})
        End Try
    End Sub

    Private Sub CallBack_GralCallBack(ByVal sender As Object, ByVal e As CLS_BackgroundResponse)
        Try
            ' Dispatches on the StepCustom text. Steps it does not know, as well as UPDATEROW and
            ' PROGRESS, do nothing. Any exception raised while handling a step is shown as a
            ' message, not passed back to the sender.
            Select Case e.Response.StepCustom
                Case "SETPROGRAMMESSAGE"
                    SetProgramMessage(e.Response.StrValue)

                Case "PROMPTRFC"

                    ' The RFC typed here goes to RFCCallBack, which ObtenRespuestaCallBack then queries
                    ' with and the CONTINUEPROCESS confirmation shows.
                    CLS_Prompt.Show("Parámetros", "RFC", RFCCallBack)

                Case "CONTINUEPROCESS"
                    Dim fhaIni As String = String.Empty
                    Dim fhaFin As String = String.Empty
                    ' Splitting "a,b" gives a as the start and b as the end. A value with no comma
                    ' makes dtArr(1) throw, which the Catch below shows. A date that itself
                    ' contains a comma would shift both fields.
                    Dim dtArr() As String = e.Response.StrValue.Split(","c)
                    fhaIni = dtArr(0)
                    fhaFin = dtArr(1)

                    If System.Windows.Forms.DialogResult.OK = MessageBox.Show(
                                            String.Format("¿Desea continuar y realizar la consulta con los parámetros{0} FechaInicial: {1} , FechaFinal: {2} y RFC: {3}?",
                                            vbNewLine, fhaIni, fhaFin, RFCCallBack), "Pregunta", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) Then
                        AceptaFiltros = True
                    Else
                        AceptaFiltros = False
                    End If

                Case "ERROR"
                    MessageBox.Show(e.Response.StrValue)

                Case "CANCELLED"
                    MessageBox.Show("Proceso cancelado por el usuario.")

                Case "SHOWLOADING"
                    ' Paired with FINISHED, which sets the flag back to True. SHOWLOADING also
                    ' resets the splash progress to 0 before showing it.
                    bEnableEvents = False
                    Splash.SetProgressValue(0)
                    Splash.Show("Espere un momento", "Procesando...")

                Case "HIDELOADING"
                    Splash.Hide()

                Case "UPDATEROW"

                Case "PROGRESS"

                Case "FINISHED"
                    bEnableEvents = True
                    Cursor = Cursors.Default
                    TempGridCheckMarksSelection.ClearSelection()
                    SetProgramMessage("")
                    Global.System.Windows.Forms.MessageBox.Show("El proceso terminó la ejecución.")

            End Select
        Catch ex As Exception
            Global.System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Chooses the package and routine from the origin and the options, then runs the query. For
    ''' example, Origen CLIENTE with OptionPackage 1 and OptionSource 0 gives PaqueteCSP, FuncionCSP
    ''' and tipo_comp "Clientes". Origen PROVEEDOR gives "Proveedores", and any other origin gives
    ''' "Acreedores". Those two always use the DSP package, plus FuncionDSP or ProcedimientoDSP
    ''' depending on OptionSource.
    ''' </summary>
    Private Function EjecutaConsulta(OptionPackage As Integer, OptionSource As Integer, FHAINI As Integer, FHAFIN As Integer, RFC As String, Conexion As CLS_Conf_Import_SPInfo, NewConnString As String, Optional Test As Integer = 0) As DataTable
        Try
            Dim dtImportaTickets As New DataTable
            Dim tipo_comp As String = String.Empty
            Dim User As String = Conexion.USR
            Dim Password As String = Conexion.Password
            Dim Servidor As String = Conexion.Servidor
            Dim Protocolo As String = Conexion.Protocolo
            Dim Puerto As String = Conexion.Puerto
            Dim Service As String = Conexion.Service_Name
            Dim Database As String = Conexion.DataBase

            'Obtiene el paquete
            Dim strPaquete As String = String.Empty

            'Obtiene la función
            Dim strFuncion As String = String.Empty

            If Conexion.Origen = "CLIENTE" Then
                tipo_comp = "Clientes"
                If OptionPackage = 0 Then
                    strPaquete = Conexion.PaqueteDSP
                    strFuncion = If(OptionSource = 0, Conexion.FuncionDSP, Conexion.ProcedimientoDSP)
                Else
                    strPaquete = Conexion.PaqueteCSP
                    strFuncion = If(OptionSource = 0, Conexion.FuncionCSP, Conexion.ProcedimientoCSP)
                End If
            Else
                tipo_comp = If(Conexion.Origen = "PROVEEDOR", "Proveedores", "Acreedores")
                strPaquete = Conexion.PaqueteDSP
                strFuncion = If(OptionSource = 0, Conexion.FuncionDSP, Conexion.ProcedimientoDSP)
            End If

            Dim strTabOrigen As String = "COMPROBANTESSP"

            Dim ObjList_CFD As New CLS_gImportMulti

            ' When the chosen routine name is empty, no query runs and the empty table created at
            ' the start is returned. Callers cannot tell this case apart from a query that found
            ' no rows.
            If Not String.IsNullOrEmpty(strFuncion) Then
                Application.DoEvents()
                ' The name is TEMP_COMPROBANTESSP plus login and a new GUID, so no two runs share it.
                Dim TABLA_TEMPORAL As String = String.Format("TEMP_{0}{1}{2}", strTabOrigen, [GLOBAL].gUsuario.Login, Guid.NewGuid().ToString("N"))

                ' The test call takes the same arguments except tipo_comp and NewConnString. Only
                ' the non-test call receives the connection string built from the project.
                If Test = 1 Then
                    dtImportaTickets = ObjList_CFD.GetComprobantesOracle_SP_TEST(OptionPackage, FHAINI, FHAFIN, RFC, Servidor, Protocolo, Puerto, Service, Database, User, Password, strPaquete, strFuncion, strTabOrigen, TABLA_TEMPORAL)
                Else
                    dtImportaTickets = ObjList_CFD.GetComprobantesOracle_SP(OptionPackage, FHAINI, FHAFIN, RFC, Servidor, Protocolo, Puerto, Service, Database, User, Password, strPaquete, strFuncion, strTabOrigen, TABLA_TEMPORAL, tipo_comp, NewConnString)
                End If


                ' The temporary table is always dropped after a non-Nothing result. After a
                ' Nothing result it is dropped only for OptionPackage 1. The name is never empty
                ' here, because String.Format always produces at least its fixed text. Errors
                ' during cleanup are swallowed so they cannot replace the query result.
                Try
                    If dtImportaTickets IsNot Nothing Then
                        Dim bltemp As New CLS_Conf_Import_SPBAL
                        bltemp.DeleteTableTemp(TABLA_TEMPORAL)
                    Else
                        If Not String.IsNullOrEmpty(TABLA_TEMPORAL) AndAlso OptionPackage = 1 Then
                            Dim bltemp As New CLS_Conf_Import_SPBAL
                            bltemp.DeleteTableTemp(TABLA_TEMPORAL)
                        End If
                    End If

                Catch ex As Exception
                End Try

            End If

            Return dtImportaTickets
        Catch ex As Exception
            ' Any failure while choosing or running the query becomes a Nothing return, which
            ' callers treat like a declined connection.
            Return Nothing
        End Try

    End Function

    Private Function VerifyGetSelectProject(idProject As String) As CLS_ProjectInfo

        ' An empty id, or one that converts to 0 or less, returns Nothing, as with the Id_Proyecto
        ' 0 set for single-company rows. A non-numeric id makes Convert.ToInt32 throw a
        ' FormatException to the caller.
        If Not String.IsNullOrEmpty(idProject) AndAlso Convert.ToInt32(idProject) > 0 Then
            Dim project As CLS_ProjectInfo = New CLS_Project().GetProjectFromSys(Convert.ToInt32(idProject))

            If project Is Nothing Then

                ' Used only when the project is not found locally. The license web service is
                ' called with a SOAP header whose user name and password are passed through
                ' CLS_Encryption.Encrypt. When the service also returns nothing, an exception
                ' naming the id is thrown.
                Using serviceLicense = New LORVAVEX.MINETRA.CoreFoundation.MinetraLicenseService.Service()
                    serviceLicense.AuthSoapHdValue = New LORVAVEX.MINETRA.CoreFoundation.MinetraLicenseService.AuthSoapHd()
                    serviceLicense.AuthSoapHdValue.UserName = LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.Encrypt("LICENSE_SERVICE_USER")
                    serviceLicense.AuthSoapHdValue.Password = LORVAVEX.PROCNASA.BusinessLayer.CLS_Encryption.Encrypt("LICENSE_SERVICE_PASSWORD")
                    Dim projectService As LORVAVEX.MINETRA.CoreFoundation.MinetraLicenseService.CLS_ProjectInfo = serviceLicense.GetProject(Convert.ToInt32(idProject))

                    If projectService Is Nothing Then
                        Throw New Exception(String.Format("No fue posible encontrar al proyecto [{0}] especificado en el Projects.sys", idProject))
                    End If

                    project = New CLS_ProjectInfo()
                    ' Copies the service record into the local project shape. IdSerial is forced
                    ' to 0 and LicenseSerial to an empty string, so both global values written
                    ' below differ for projects that come from the service.
                    project.EstuderDatabase = projectService.EstuderDatabsase
                    project.PasswordDatabase = projectService.PasswordDatabase
                    project.EbookDatabase = projectService.EbookDatabase
                    project.PasswordPassword = projectService.PasswordPassword
                    project.ConfigurationName = projectService.ConfigurationName
                    project.PasswordServer = projectService.PasswordServer
                    project.PasswordUser = projectService.PasswordUser
                    project.IdSerial = 0
                    project.Id = projectService.Id
                    project.LicenseObjectId = projectService.LicenseObjectId
                    project.LicenseSerial = String.Empty
                    project.EbookServer = projectService.EbookServer
                    project.EbookUser = projectService.EbookUser
                    project.EbookPassword = projectService.EbookPassword
                End Using

            End If

            ' These assignments change process-wide settings that other code reads, not just this
            ' form's state, and they are repeated for every connection that is processed.
            [GLOBAL].CONFIG.DbEstuder = project.EstuderDatabase
            [GLOBAL].CONFIG.DbPass = project.PasswordDatabase
            [GLOBAL].CONFIG.DbSystem = project.EbookDatabase
            [GLOBAL].CONFIG.Password = project.PasswordPassword
            [GLOBAL].CONFIG.ProjectName = project.ConfigurationName
            [GLOBAL].CONFIG.Server = project.PasswordServer
            [GLOBAL].CONFIG.Username = project.PasswordUser
            [GLOBAL].CONFIG.LicenseCode = project.IdSerial.ToString()
            [GLOBAL].CONFIG.ProjectCode = project.Id.ToString()
            [GLOBAL].CONFIG.LicenseObjectId = project.LicenseObjectId
            [GLOBAL].CONFIG.LicenseSerial = project.LicenseSerial

            ' A non-empty user name gives SQL-login strings of the form
            ' server=...;uid=...;pwd=...;database=.... An empty one switches all three strings to
            ' integrated security with Initial Catalog and Server only. Each part is trimmed
            ' first.
            If Not String.IsNullOrEmpty([GLOBAL].CONFIG.Username) Then
                [GLOBAL].CONFIG.SystemConnectionString = String.Format("server={0};uid={1};pwd={2};database={3}", [GLOBAL].CONFIG.Server.ToString().Trim(), [GLOBAL].CONFIG.Username.ToString().Trim(), [GLOBAL].CONFIG.Password.ToString().Trim(), [GLOBAL].CONFIG.DbSystem.ToString().Trim())
                [GLOBAL].CONFIG.PassConnectionString = String.Format("server={0};uid={1};pwd={2};database={3}", [GLOBAL].CONFIG.Server.ToString().Trim(), [GLOBAL].CONFIG.Username.ToString().Trim(), [GLOBAL].CONFIG.Password.ToString().Trim(), [GLOBAL].CONFIG.DbPass.ToString().Trim())
                [GLOBAL].CONFIG.EstuderConnectionString = String.Format("server={0};uid={1};pwd={2};database={3}", [GLOBAL].CONFIG.Server.ToString().Trim(), [GLOBAL].CONFIG.Username.ToString().Trim(), [GLOBAL].CONFIG.Password.ToString().Trim(), [GLOBAL].CONFIG.DbEstuder.ToString().Trim())
            Else
                [GLOBAL].CONFIG.SystemConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}", [GLOBAL].CONFIG.DbSystem.ToString().Trim(), [GLOBAL].CONFIG.Server.ToString().Trim())
                [GLOBAL].CONFIG.PassConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}", [GLOBAL].CONFIG.DbPass.ToString().Trim(), [GLOBAL].CONFIG.Server.ToString().Trim())
                [GLOBAL].CONFIG.EstuderConnectionString = String.Format("Persist Security Info=False; Integrated Security=True; Initial Catalog={0}; Server={1}", [GLOBAL].CONFIG.DbEstuder.ToString().Trim(), [GLOBAL].CONFIG.Server.ToString().Trim())
            End If

            ' The mapping is crossed as written: CONN_STRING_SIST takes the Estuder string and
            ' CONN_STRING_BOOK takes the System string. Code that reads these names has to follow
            ' this mapping.
            [GLOBAL].CONFIG.CONN_STRING_SIST = [GLOBAL].CONFIG.EstuderConnectionString
            [GLOBAL].CONFIG.CONN_STRING_PASS = [GLOBAL].CONFIG.PassConnectionString
            [GLOBAL].CONFIG.CONN_STRING_BOOK = [GLOBAL].CONFIG.SystemConnectionString
            [GLOBAL].CONFIG.CLAVE_SISTEMA = "Guardata"

            ' Only the System connection string is tested. Failure throws with the project id, and
            ' ObtenRespuesta's Catch shows that message.
            If Not DataAccess.SqlHelper.VerifyDatabaseConnection([GLOBAL].CONFIG.SystemConnectionString) Then
                Throw New Exception(String.Format("No fue posible contectarse al proyecto especificado: {0}", idProject))
            End If

            Return project
        Else
            Return Nothing
        End If

    End Function
#End Region

    Private Sub FenreVikConnectionListForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+Shift+L toggles the two test buttons together. ButtonRawData starts False, so the
        ' first press shows them and the second hides them again, in either company mode.
        If e.Control = True And e.Shift = True And e.KeyCode = Keys.L Then
            If ButtonRawData Then
                ConteoBarButtonItem.Visibility = BarItemVisibility.Never
                EstatusBarButtonItem.Visibility = BarItemVisibility.Never
                ButtonRawData = False
            Else
                EstatusBarButtonItem.Visibility = BarItemVisibility.Always
                ConteoBarButtonItem.Visibility = BarItemVisibility.Always
                ButtonRawData = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' RFC typed at the RFC prompt, or the one read, shown in the callback confirmation.
    ''' </summary>
    Dim RFCCallBack As String = String.Empty
    ''' <summary>
    ''' Set only by the CONTINUEPROCESS handler and reset at the start of ObtenRespuestaCallBack. It
    ''' decides whether that method runs the query for the current connection.
    ''' </summary>
    Dim AceptaFiltros As Boolean = False
    Dim dtObtenRespuestaCB As DataTable
    ''' <summary>
    ''' Tracks whether the Ctrl+Shift+L toggle last showed the Estatus and Conteo buttons.
    ''' </summary>
    Dim ButtonRawData As Boolean = False

End Class
End Namespace
