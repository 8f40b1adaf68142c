' Tests of ValbeRio's import-run and user forms, through their own code, on the SQL Server and ERP stand-ins (forms need a display: run under xvfb-run).
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.DataAccess
Imports ValbeRio.Forms

<Collection("SqlServer")>
Public Class ValbeRioFormsTests
    ''' <summary>
    ''' The database name is appended to this prefix on each call, as with "GUARDATA2" and each
    ''' database in the cleanup loop.
    ''' </summary>
    Private Const Db As String = "server=127.0.0.1,14330;uid=guardata;pwd=Guardata#1;database="

    Private Shared Sub Login()
        ' Clearing the shared settings first makes Login read them afresh, so the test does not
        ' depend on what earlier tests left behind.
        [GLOBAL].CONFIG = Nothing
        ' An empty string from Login is the success answer; any other text fails the test here.
        Assert.Equal("", New WeldaTor.BusinessLayer.CLS_Execute().Login({"LORVAVEX", "XXXX", "GLC"}, AppDomain.CurrentDomain.BaseDirectory))
    End Sub

    <Fact>
    Public Sub ImportRun_ImportsEachCompanysErpInvoicesOfTheRange()
        Login()
        Try
            Using frm As New ImportRunForm With {.m_MultiEmpresa = 1, .List_dbConf = New WeldaTor.DataLayer.CLS_gConf_Import_SPDAL().GetEntityObject_List(1)}
                ' A range whose end falls before its start must be refused with a message, while
                ' five days ago through today is accepted.
                Assert.NotEqual("", frm.FijaRango(Today, Today.AddDays(-1)))
                Assert.Equal("", frm.FijaRango(Today.AddDays(-5), Today))
                Dim errores As String = Nothing
                ' Importa reports its problems through the ByRef errores argument, so an empty
                ' string means every import of the run passed.
                Dim resultados = frm.Importa(errores)
                Assert.Equal("", errores)
                ' Company 1's own CLIENTE invoice of three days ago, company 2's CLIENTE and PROVEEDOR invoices of five days ago.
                For Each uuid In {"E2000000-0000-4000-8000-000000000004", "E2000000-0000-4000-8000-000000000006", "E2000000-0000-4000-8000-000000000008"}
                    ' Each expected invoice must appear exactly once in the results table,
                    ' whichever company it belongs to.
                    Assert.Single(resultados.Select($"UUID = '{uuid}'"))
                Next
                ' Each company and origin lists as many documents as its count column says.
                For Each grupo In resultados.Rows.Cast(Of DataRow)().GroupBy(Function(r) $"{r("RFC_Empresa")} {r("Origen")}")
                    ' Each group is keyed by RFC and origin, for example "BBB020202BBB PROVEEDOR".
                    Assert.Equal(CInt(grupo.First()("EncontradosRFC")), grupo.Count())
                Next
            End Using
            ' The supplier invoice lands in company 2's own database with a live NUM_DOC above
            ' zero.
            Assert.Equal(1, CInt(SqlHelper.ExecuteScalar("SELECT COUNT(*) FROM H_gMaestra WHERE UUID = 'E2000000-0000-4000-8000-000000000008' AND NUM_DOC > 0", Db & "GUARDATA2")))
        Finally
            ' Other tests expect the seeded books without the ERP documents.
            For Each database In {"GUARDATA", "GUARDATA2"}
                For Each table In {"H_gMaestra", "H_gMaestraObservaciones", "H_gAgrupaciones", "H_gMaestraModificado"}
                    ' All seeded ERP document UUIDs start with E2, so this pattern takes out only
                    ' imported rows.
                    SqlHelper.ExecuteNonQuery($"DELETE FROM {table} WHERE UUID LIKE 'E2%'", Db & database)
                Next
            Next
        End Try
    End Sub

    <Fact>
    Public Sub ImportRunTest_ShowsWhatTheErpFunctionReturns()
        Login()
        Dim cliente = New WeldaTor.DataLayer.CLS_gConf_Import_SPDAL().GetEntityObject_List(0).First(Function(c) c.Origen = "CLIENTE")
        ' Test = 1 with a single connection limits the form to trying that one CLIENTE connection.
        Using frm As New ImportRunForm With {.Test = 1, .List_dbConf = {cliente}.ToList()}
            frm.FijaRango(Today.AddDays(-3), Today.AddDays(-3))
            Dim filas = frm.Prueba(cliente)
            ' The one-day range three days ago yields exactly one row, company 1's invoice, the
            ' same one the import test expects.
            Assert.Equal("E2000000-0000-4000-8000-000000000004", Assert.Single(filas.Rows.Cast(Of DataRow)())("documento"))
        End Using
    End Sub

    <Fact>
    Public Sub AddUser_JoinsTheFormsGroup_RefusesEmptyOrExistingLogin()
        Login()
        ' The random eight-character suffix keeps the login new on every run, so the first add can
        ' succeed.
        Dim nuevo = "NUEVO" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using frm As New FenreVik.xGDC420010 With {.IdGrupo = 4}
            Assert.Equal("", frm.AgregaUsuario(nuevo, "Usuario Nuevo", "clave", 3))
            ' The same login is refused even with other name, password and post, and so is a blank
            ' login.
            Assert.NotEqual("", frm.AgregaUsuario(nuevo, "Otro", "otra", 5))
            Assert.NotEqual("", frm.AgregaUsuario(" ", "Otro", "otra", 5))
            ' Agregar stores the post typed into the field, for each user added in the window.
            frm.Show()
            ' Find searches nested controls too, and Single demands exactly one match for the
            ' name.
            Dim campo = Function(name As String) frm.Controls.Find(name, True).Single()
            For Each puesto In {2, 4}
                Dim login = "PU" & Guid.NewGuid().ToString("N").Substring(0, 8)
                campo("LoginTextEdit").Text = login
                campo("PuestoNumericUpDown").Controls.OfType(Of System.Windows.Forms.TextBox)().Single().Text = CStr(puesto)
                Assert.Equal({"Usuario agregado."}, FormsTests.Answer(Sub() CType(campo("AgregarSimpleButton"), System.Windows.Forms.Button).PerformClick()))
                Assert.Equal(puesto, CLS_USUARIO.GetUsuaurioByLogin_(login).Puesto)
            Next
        End Using
        Dim added = CLS_USUARIO.GetUsuaurioByLogin_(nuevo)
        ' The group comes from the form's IdGrupo (4), and the post comes from the last argument
        ' (3).
        Assert.Equal({4, 3}, {added.GroupId, added.Puesto})
        Assert.Equal("Usuario Nuevo", added.Nombre)
    End Sub
End Class
