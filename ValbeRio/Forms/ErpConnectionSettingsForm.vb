' Collects Oracle connection settings and the package, function and stored procedure names for one
' import configuration, then checks them, can test the connection, and saves them through
' CLS_Conf_Import_SPBAL. The caller sets Nuevo, IDConexion, TipoComprobante and MultiEmpresa
' before the form loads, because Load reads them to choose which groups are visible and which
' receipt type is preselected. When MultiEmpresa is 1, leaving the license field queries the
' license service and fills the project lookup that saving then requires. The receipt type combo
' switches the cancellation and daily procedure groups on and off. A save closes the form only
' when it succeeds.
Imports System.ComponentModel
Imports DevExpress.XtraBars
Imports WeldaTor
Imports Oracle.ManagedDataAccess.Client

Namespace Forms
Public Class ErpConnectionSettingsForm

#Region "Variables"
    Dim Dt_Conf As DataTable
    ''' <summary>
    ''' Load sets this for a new record and sets Actualizar for an existing one; the two are never
    ''' both set by Load.
    ''' </summary>
    Dim Insertar As Boolean = False
    Dim Actualizar As Boolean = False

    Dim m_Nuevo As Boolean = False
    Dim m_IDConexion As Integer
    Dim m_TipoComprobante As String
    ''' <summary>
    ''' Only 0 and 1 are tested. 0 hides the multi-company controls at load, and 1 turns on the
    ''' license, project and procedure checks at save. Any other value does neither, so the controls
    ''' stay visible but are not checked.
    ''' </summary>
    Public m_MultiEmpresa As Integer = 0
    ''' <summary>
    ''' Created with the form. The license Validating handler recreates it if it has become Nothing.
    ''' </summary>
    Private LicenseServiceProxy As New LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy
    ''' <summary>
    ''' Replaced by every GetLicense call in the license Validating handler; its SerialKey drives
    ''' the project list.
    ''' </summary>
    Private LicenseInfo As New LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo
    Private m_RazonSocial As String = String.Empty
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' True means a new record: Load marks it for insert and hides the cancellation group whatever
    ''' the receipt type.
    ''' </summary>
    Public Property Nuevo() As Boolean
        Set(ByVal Value As Boolean)
            m_Nuevo = Value
        End Set
        Get
            Return m_Nuevo
        End Get
    End Property
    ''' <summary>
    ''' Copied unchanged into the saved entity's Id.
    ''' </summary>
    Public Property IDConexion() As Integer
        Set(ByVal value As Integer)
            m_IDConexion = value
        End Set
        Get
            Return m_IDConexion
        End Get
    End Property
    ''' <summary>
    ''' Load compares this with "PROVEEDOR", "ACREEDOR" and "CLIENTE" to select combo index 0, 1 or
    ''' 2. Any other text, or Nothing, leaves the combo selection as it is.
    ''' </summary>
    Public Property TipoComprobante() As String
        Set(Value As String)
            m_TipoComprobante = Value
        End Set
        Get
            Return m_TipoComprobante
        End Get
    End Property
    Public Property MultiEmpresa() As Integer
        Set(Value As Integer)
            m_MultiEmpresa = Value
        End Set
        Get
            Return m_MultiEmpresa
        End Get
    End Property
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Reads the properties set by the caller, so they must be assigned before the form is shown.
    ''' </summary>
    Private Sub ErpConnectionSettingsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormNameBarStaticItem.Caption = Me.Name

        If m_MultiEmpresa = 1 And m_Nuevo = False Then
            ' Focus ends on the server field because the second Select takes focus away from the
            ' license field.
            TextEditLicencia.Select()
            txtservidor.Select()

        End If

        If m_MultiEmpresa = 0 Then
            LayoutControlGroup2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            PanelControl1.Visible = False
            GroupControl1.Visible = False
            GroupControl2.Visible = False
        End If

        ' For an existing record, the cancellation group stays visible only for CLIENTE; the daily
        ' group is left as it is.
        If m_Nuevo = False Then
            Actualizar = True
            If TipoComprobante <> "CLIENTE" Then
                GroupControl1.Visible = False
            End If

        Else
            Insertar = True
            GroupControl1.Visible = False
        End If

        ' Changing the index raises SelectedValueChanged. With MultiEmpresa 1, that handler
        ' recomputes both groups' visibility from the selected type, so a new CLIENTE record gets
        ' its cancellation group back.
        If m_TipoComprobante = "PROVEEDOR" Then
            TipoComprobanteComboBoxEdit.SelectedIndex = 0
        ElseIf m_TipoComprobante = "ACREEDOR" Then
            TipoComprobanteComboBoxEdit.SelectedIndex = 1
        ElseIf m_TipoComprobante = "CLIENTE" Then
            TipoComprobanteComboBoxEdit.SelectedIndex = 2
        End If

    End Sub
    ''' <summary>
    ''' Required fields are checked in order, and the first missing one shows a message and stops
    ''' the save. These base checks reject only null or empty values, so a value of blanks passes,
    ''' while the procedure-name checks below use IsNullOrWhiteSpace.
    ''' </summary>
    Private Sub BarButtonItemGuardar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItemGuardar.ItemClick
        Try

            If String.IsNullOrEmpty(txtservidor.EditValue) Then
                MessageBox.Show("No se ingresado el servidor, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If String.IsNullOrEmpty(txtPuerto.EditValue) Then
                MessageBox.Show("No se ingresado el Puerto, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(txtNombreServicio.EditValue) Then
                MessageBox.Show("No se ingresado el Nombre del Servicio, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(DBComboBoxEdit.EditValue) Then
                MessageBox.Show("No se ingresado la Base de Datos, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(txtUsuario.EditValue) Then
                MessageBox.Show("No se ingresado el Usuario, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(txtpassword.EditValue) Then
                MessageBox.Show("No se ingresado el Password, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(TextEditFuncion.EditValue) Then
                MessageBox.Show("No se ingresado el nombre de la fucnion, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(TextEditPaquete.EditValue) Then
                MessageBox.Show("No se ingresado el nombre del paquete, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(TextEditSP.EditValue) Then
                MessageBox.Show("No se ingresado el nombre del procedimiento almacenado, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Multi-company mode also requires a license and a project, plus the three daily
            ' names. The three cancellation names are required only when the combo text is
            ' CLIENTE.
            If m_MultiEmpresa = 1 Then
                If String.IsNullOrEmpty(TextEditLicencia.EditValue) Then
                    MessageBox.Show("No se ingresado la licencia del proyecto, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                If String.IsNullOrEmpty(ProyectosLookUpEdit1.EditValue) Then
                    MessageBox.Show("No se seleccionado un proyecto, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                If TipoComprobanteComboBoxEdit.Text = "CLIENTE" Then
                    If String.IsNullOrWhiteSpace(PaqueteCSPTextEdit.Text) Then
                        MessageBox.Show("No se ingresado el nombre del paquete (Cancelados), favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    If String.IsNullOrWhiteSpace(FuncionCSPTextEdit.Text) Then
                        MessageBox.Show("No se ingresado el nombre de la función (Cancelados), favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    If String.IsNullOrWhiteSpace(ProcedimientoCSPTextEdit.Text) Then
                        MessageBox.Show("No se ingresado el nombre del procedimiento almacenado (Cancelados), favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If


                If String.IsNullOrWhiteSpace(PaqueteDSPTextEdit.Text) Then
                    MessageBox.Show("No se ingresado el nombre del paquete (Día), favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                If String.IsNullOrWhiteSpace(FuncionDSPTextEdit.Text) Then
                    MessageBox.Show("No se ingresado el nombre de la función (Día), favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                If String.IsNullOrWhiteSpace(ProcedimientoDSPTextEdit.Text) Then
                    MessageBox.Show("No se ingresado el nombre del procedimiento almacenado (Día), favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
            ' The entity is filled from the controls only after every check passes, so no partial
            ' configuration reaches Save.
            Dim ObjCLS_Conf As New WeldaTor.EntityObjects.CLS_Conf_Import_SPInfo
            Dim oCLS_ConfBAL As New WeldaTor.BusinessLayer.CLS_Conf_Import_SPBAL

            ' Database, service name and user are stored in upper case. The connection test
            ' trims the values and uppercases service name and user the same way, so a tested
            ' connection matches what is saved.
            ObjCLS_Conf.DataBase = DBComboBoxEdit.EditValue.ToString().ToUpper
            ' Function, package and procedure names are stored exactly as typed, with no trimming
            ' or case change.
            ObjCLS_Conf.Funcion = TextEditFuncion.EditValue
            ObjCLS_Conf.Id = IDConexion
            ObjCLS_Conf.Origen = TipoComprobanteComboBoxEdit.EditValue
            ObjCLS_Conf.Paquete = TextEditPaquete.EditValue
            ' The password is trimmed but keeps its case, matching the connection test, which also
            ' trims it without uppercasing.
            ObjCLS_Conf.Password = Trim(txtpassword.EditValue)
            ObjCLS_Conf.Procedimiento = TextEditSP.EditValue
            ' Protocol is never checked for a value, so it can be saved empty.
            ObjCLS_Conf.Protocolo = txtProtocolo.EditValue
            ObjCLS_Conf.Puerto = Trim(txtPuerto.EditValue)
            ObjCLS_Conf.Service_Name = txtNombreServicio.EditValue.ToString().Trim.ToUpper
            ObjCLS_Conf.Servidor = Trim(txtservidor.EditValue)
            ObjCLS_Conf.USR = txtUsuario.EditValue.ToString().Trim.ToUpper
            ObjCLS_Conf.TablaCancelaciones = ""
            ' The stored MultiEmpresa flag comes from the check box, not from m_MultiEmpresa. In
            ' single-company mode the license and project fields are left unassigned.
            If m_MultiEmpresa = 1 Then
                ObjCLS_Conf.LicenciaM = TextEditLicencia.EditValue
                ObjCLS_Conf.MultiEmpresa = CheckEditMultiEmpresa.Checked
                ObjCLS_Conf.Id_Proyecto = ProyectosLookUpEdit1.EditValue
                ObjCLS_Conf.NomProyecto = ProyectosLookUpEdit1.Text
            Else
                ObjCLS_Conf.MultiEmpresa = False
            End If
            ' TipoAccion is set to 0 for both new and existing records; Nuevo does not change it.
            ObjCLS_Conf.TipoAccion = 0
            ' If no receipt type is selected, none of the six cancellation or daily fields is
            ' assigned. Otherwise the daily names are always copied, even when their group is
            ' hidden in single-company mode.
            If Not String.IsNullOrWhiteSpace(TipoComprobanteComboBoxEdit.EditValue) Then
                If TipoComprobanteComboBoxEdit.EditValue = "CLIENTE" Then
                    ObjCLS_Conf.PaqueteCSP = PaqueteCSPTextEdit.Text
                    ObjCLS_Conf.FuncionCSP = FuncionCSPTextEdit.Text
                    ObjCLS_Conf.ProcedimientoCSP = ProcedimientoCSPTextEdit.Text
                    ObjCLS_Conf.PaqueteDSP = PaqueteDSPTextEdit.Text
                    ObjCLS_Conf.FuncionDSP = FuncionDSPTextEdit.Text
                    ObjCLS_Conf.ProcedimientoDSP = ProcedimientoDSPTextEdit.Text
                Else
                    ObjCLS_Conf.PaqueteDSP = PaqueteDSPTextEdit.Text
                    ObjCLS_Conf.FuncionDSP = FuncionDSPTextEdit.Text
                    ObjCLS_Conf.ProcedimientoDSP = ProcedimientoDSPTextEdit.Text
                    ' For a type other than CLIENTE, the cancellation names are saved as empty
                    ' strings, whatever the text boxes hold.
                    ObjCLS_Conf.PaqueteCSP = ""
                    ObjCLS_Conf.FuncionCSP = ""
                    ObjCLS_Conf.ProcedimientoCSP = ""
                End If
            End If
            ' The confirmation and close happen only after Save returns without an exception; an
            ' exception is shown and the form stays open.
            oCLS_ConfBAL.Save(ObjCLS_Conf)

            MessageBox.Show("Datos Guardados", "Guardar", MessageBoxButtons.OK)
            Me.Close()

        Catch ex As Exception
            ' Any exception, including a failed conversion of a control value, lands here and
            ' keeps the form open with the entered data.
            MessageBox.Show(ex.Message, "Guardar", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Repeats only the first six checks from the save. The procedure names, license and project
    ''' are not needed to test a connection.
    ''' </summary>
    Private Sub btnvalidar_Click(sender As Object, e As EventArgs) Handles btnvalidar.Click
        Try
            If String.IsNullOrEmpty(txtservidor.EditValue) Then
                MessageBox.Show("No se ingresado el servidor, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If String.IsNullOrEmpty(txtPuerto.EditValue) Then
                MessageBox.Show("No se ingresado el Puerto, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(txtNombreServicio.EditValue) Then
                MessageBox.Show("No se ingresado el Nombre del Servicio, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(DBComboBoxEdit.EditValue) Then
                MessageBox.Show("No se ingresado la Base de Datos, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(txtUsuario.EditValue) Then
                MessageBox.Show("No se ingresado el Usuario, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If String.IsNullOrEmpty(txtpassword.EditValue) Then
                MessageBox.Show("No se ingresado el Password, favor de capturarla", "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The database combo is required above but is not part of the descriptor. Only
            ' protocol, host, port, service name, user and password are used, all trimmed. For
            ' example, host "db1 ", port "1521" and service "orcl" give HOST=db1, PORT=1521 and
            ' SERVICE_NAME=ORCL.
            Dim activeConnection As New OracleConnection
            activeConnection.ConnectionString = String.Format("Data Source=(DESCRIPTION=(ADDRESS=(PROTOCOL={0})(HOST={1})(PORT={2}))(CONNECT_DATA=(SERVICE_NAME={3})));User Id = {4}; Password = {5}; Connection Timeout=60; ", txtProtocolo.Text.Trim, txtservidor.Text.Trim, txtPuerto.Text.Trim, txtNombreServicio.Text.Trim.ToUpper, txtUsuario.Text.Trim.ToUpper, txtpassword.Text.Trim)

            ' Success means only that the login was accepted. The connection is closed at once,
            ' and the package and procedure names are not checked.
            activeConnection.Open()
            activeConnection.Close()
            MessageBox.Show("Conexion Satisfactoria", "Conexion", MessageBoxButtons.OK)
        Catch ex As Exception
            ' A failed Open, a timeout after 60 seconds or a bad descriptor all end here as an
            ' information message, and nothing is saved.
            MessageBox.Show("La conexión no pude realizarse: " & ex.Message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Runs when focus leaves the license field. Setting e.Cancel keeps focus there until a usable
    ''' license is entered.
    ''' </summary>
    Private Sub TextEditLicencia_Validating(sender As Object, e As CancelEventArgs) Handles TextEditLicencia.Validating
        Try

            ' An empty license shows a message but does not cancel, so the user can still leave
            ' the field; the save later rejects it.
            If String.IsNullOrEmpty(TextEditLicencia.Text.Trim) Then
                MessageBox.Show("Favor de capturar la Licencia donde se encuentra la Biblioteca.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            If Not String.IsNullOrEmpty(TextEditLicencia.Text.Trim) Then

                ' The length test uses the untrimmed text and requires exactly 19 characters. A
                ' wrong length clears the field and holds focus.
                If TextEditLicencia.Text.Length <> 19 Then
                    MessageBox.Show("Favor de capturar la Licencia donde se encuentra la Biblioteca.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    TextEditLicencia.Text = ""
                    e.Cancel = True
                    Return
                End If

                If LicenseServiceProxy Is Nothing Then
                    LicenseServiceProxy = New LORVAVEX.MINETRA.CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy
                End If

                Dim Value = String.Format("Servidor: {0}", LicenseServiceProxy.LicenseServiceActive().ToString)
                ' The lookup uses the trimmed text. A Nothing result means the license is unknown
                ' and focus is held.
                LicenseInfo = LicenseServiceProxy.GetLicense(TextEditLicencia.Text.Trim)

                If LicenseInfo Is Nothing Then
                    MessageBox.Show("La Licencia capturada no es válida, favor de verificar.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    e.Cancel = True
                    Return
                End If

                If Not String.IsNullOrEmpty(TextEditLicencia.Text.Trim) Then
                    ' When ValidateLicense returns False, no message is shown and the project
                    ' lookup keeps whatever data source it had before.
                    If LicenseServiceProxy.ValidateLicense(LicenseInfo) = True Then
                        Dim Proyectos = LicenseServiceProxy.GetProjects(LicenseInfo.SerialKey)
                        ' The lookup shows ConfigurationName and returns Id as its EditValue. The
                        ' save stores that Id as Id_Proyecto and the displayed text as
                        ' NomProyecto.
                        ProyectosLookUpEdit1.Properties.DataSource = Proyectos
                        ProyectosLookUpEdit1.Properties.DisplayMember = "ConfigurationName"
                        ProyectosLookUpEdit1.Properties.ValueMember = "Id"
                    End If
                End If
            End If
        Catch ex As Exception
            ' Service failures are reported with a prefix but do not set e.Cancel, so focus may
            ' move on with no projects loaded.
            MessageBox.Show("LicenciaTextEdit: " + ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' True masks the typed characters with the system password character; False shows them.
    ''' </summary>
    Private Sub setViewPaswChar_Show(sender As DevExpress.XtraEditors.TextEdit, Opcion As Boolean)
        sender.Properties.UseSystemPasswordChar = Opcion
    End Sub
    ''' <summary>
    ''' The password is readable only while its field has focus and is masked again when focus
    ''' leaves.
    ''' </summary>
    Private Sub txtpassword_Enter(sender As Object, e As EventArgs) Handles txtpassword.Enter
        setViewPaswChar_Show(sender, False)
    End Sub
    Private Sub txtpassword_Leave(sender As Object, e As EventArgs) Handles txtpassword.Leave
        setViewPaswChar_Show(sender, True)
    End Sub
    ''' <summary>
    ''' Has an effect only in multi-company mode. Any exception raised while switching groups is
    ''' caught and not reported.
    ''' </summary>
    Private Sub TipoComprobanteComboBoxEdit_SelectedValueChanged(sender As Object, e As EventArgs) Handles TipoComprobanteComboBoxEdit.SelectedValueChanged
        Try
            If m_MultiEmpresa = 1 Then
                Dim PanelCancel = False
                Dim PanelDiario = False
                ' CLIENTE shows both groups. Any other type shows only the daily group and clears
                ' the cancellation names, so switching away from CLIENTE discards them even if the
                ' user switches back.
                If TipoComprobanteComboBoxEdit.Text = "CLIENTE" Then
                    PanelCancel = True
                    PanelDiario = True


                Else
                    PanelDiario = True
                    PaqueteCSPTextEdit.Text = ""
                    FuncionCSPTextEdit.Text = ""
                    ProcedimientoCSPTextEdit.Text = ""

                End If
                GroupControl2.Visible = PanelDiario
                GroupControl1.Visible = PanelCancel

            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub ProyectosLookUpEdit1_EditValueChanged(sender As Object, e As EventArgs) Handles ProyectosLookUpEdit1.EditValueChanged
    End Sub
#End Region

End Class
End Namespace
