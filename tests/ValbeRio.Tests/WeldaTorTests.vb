' Tests of WeldaTor's jobs: the GLAB import, the GLA book check and the ERP's daily counts, through the project's own classes.
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccess
Imports WeldaTor
Imports WeldaTor.BusinessLayer

<Collection("SqlServer")>
Public Class WeldaTorTests
    Private Const Db As String = "server=127.0.0.1,14330;uid=guardata;pwd=Guardata#1;database="

    ''' <summary>Runs an option the way ValbeRio's command line does, in a process that has read no settings yet.</summary>
    Private Shared Function Execute(args As String) As CLS_ServerZeroClient.Response
        [GLOBAL].CONFIG = Nothing
        Return CType(New CLS_Execute().ExecuteOption("1", args, AppDomain.CurrentDomain.BaseDirectory), CLS_ServerZeroClient.Response)
    End Function

    ''' <summary>The program's settings, read as CLS_Execute.Login reads them.</summary>
    Private Shared Sub ReadSettings()
        [GLOBAL].CONFIG = New CLS_Config99("Lorvavex", AppDomain.CurrentDomain.BaseDirectory)
        [GLOBAL].CONFIG.Read()
    End Sub

    ''' <summary>The live gMaestra documents of a company database: UUID and NUM_DOC.</summary>
    Private Shared Function Live(database As String) As Dictionary(Of String, Integer)
        Return SqlHelper.ExecuteDatatable("SELECT UUID, NUM_DOC FROM H_gMaestra WHERE NUM_DOC > 0", Db & database).Rows.Cast(Of DataRow).
            ToDictionary(Function(r) r("UUID").ToString(), Function(r) CInt(r("NUM_DOC")))
    End Function

    Private Shared Function Erp(n As Integer) As String
        Return $"E2000000-0000-4000-8000-00000000000{n}"
    End Function

    ''' <summary>Takes the imported ERP documents out again, so other tests see the seeded books.</summary>
    Private Shared Sub RemoveImported()
        For Each database In {"GUARDATA", "GUARDATA2"}
            For Each table In {"H_gMaestra", "H_gMaestraObservaciones", "H_gAgrupaciones", "H_gMaestraModificado"}
                SqlHelper.ExecuteNonQuery($"DELETE FROM {table} WHERE UUID LIKE @U", New Hashtable From {{"@U", "E2%"}}, Db & database, 0)
            Next
        Next
    End Sub

    <Fact>
    Public Sub Glab_ImportsEachCompanysErpInvoicesOfFiveDaysAgo_SecondRunUpdatesThem()
        Try
            Dim r = Execute("LORVAVEX XXXX GLAB")
            Assert.True(r.OK, r.Description)
            Dim uno = Live("GUARDATA"), dos = Live("GUARDATA2")
            ' Company 1 (AAA010101AAA) has a customer connection; company 2 (BBB020202BBB) customer and supplier ones.
            Assert.True(uno.ContainsKey(Erp(1)) AndAlso uno.ContainsKey(Erp(2)) AndAlso dos.ContainsKey(Erp(6)) AndAlso dos.ContainsKey(Erp(8)))
            Assert.False(uno.ContainsKey(Erp(6)) OrElse uno.ContainsKey(Erp(8)) OrElse dos.ContainsKey(Erp(1)) OrElse uno.ContainsKey(Erp(4)))
            Assert.True(Execute("LORVAVEX XXXX GLAB").OK)
            Assert.Equal(uno, Live("GUARDATA"))
            Assert.Equal(dos, Live("GUARDATA2"))
            ' The latest observation of a document says what the last run did to it.
            For Each doc In {Erp(1), Erp(2)}
                Assert.Equal("Actualizacion", SqlHelper.ExecuteScalar("SELECT Observacion FROM H_gMaestraObservaciones WHERE NUM_DOC = (SELECT MAX(NUM_DOC) FROM H_gMaestraObservaciones WHERE UUID = @U)",
                                                                       New Hashtable From {{"@U", doc}}, Db & "GUARDATA", 0))
            Next
        Finally
            RemoveImported()
        End Try
    End Sub

    <Fact>
    Public Sub Glab_WithAWrongErpPassword_AnswersFalseWithTheError()
        Dim setPassword = Sub(p As String, company As Integer) SqlHelper.ExecuteNonQuery("UPDATE H_Conf_Import_SP SET Password = @P WHERE MultiEmpresa = 1 AND Id_Proyecto <> @C", New Hashtable From {{"@P", p}, {"@C", company}}, Db & "GUARDATA", 0)
        setPassword("equivocada", 0)
        Try
            Dim r = Execute("LORVAVEX XXXX GLAB")
            Assert.False(r.OK)
            Assert.StartsWith("Problemas de Importacion", r.Description)
            Assert.Contains("Login failed for user 'ERP'", r.Description)
            ' Company 1's customer import fails, company 2's, later in the run, passes: the failure still stands.
            setPassword("erp#2026", 1)
            r = Execute("LORVAVEX XXXX GLAB")
            Assert.False(r.OK)
            Assert.Contains("Login failed for user 'ERP'", r.Description)
        Finally
            setPassword("erp#2026", 0)
            RemoveImported()
        End Try
    End Sub

    <Fact>
    Public Sub ImportMulti_RunByAForm_LeavesTheImportToTheForm()
        Dim gl As New CLS_gImportMulti(New EntityObjects.Process.CLS_LorvavexProcess_Info With {.FORM = True})
        gl.Start()
        Assert.Null(gl.strResult)
    End Sub

    <Fact>
    Public Sub ExecuteOption_RefusesAnUnknownOptionAndAWrongUser()
        Dim r = Execute("LORVAVEX XXXX GLZ")
        Assert.False(r.OK)
        Assert.Equal("La opción especificada [GLZ] no existe", r.Description)
        r = Execute("LORVAVEX nada GLAB")
        Assert.False(r.OK)
        Assert.Equal("El usuario especificado no existe, favor de verificar los datos.", r.Description)
    End Sub

    <Fact>
    Public Sub Gla_CreatesTheModulesBooksOnASystemDatabaseWithoutThem_SecondRunChangesNothing()
        ' A system database without the module's books, and a count-history table missing its columns.
        Dim bare = Db & "GUARDATA_NUEVA"
        SqlHelper.ExecuteNonQuery("CREATE TABLE H_ReporteConteo (NUM_DOC int PRIMARY KEY, USUARIO nvarchar(50))
            INSERT INTO dbBOOKS VALUES (1, 'ReporteConteo', 'H_ReporteConteo')", bare)
        ReadSettings()
        [GLOBAL].CONFIG.SystemConnectionString = bare
        Dim chk As New CLS_CHK_BAL With {.m_AssemblyName = "Guardata", .m_AssemblyDescription = ""}
        Assert.Equal(4, chk.ExecuteAssemblyBookStructure())
        Assert.Equal({"Creado", "Creado", "Actualizado", "Creado"}, chk.ProgressTable.Rows.Cast(Of DataRow).Select(Function(r) r("Estatus").ToString()))
        ' The created connection book takes the module's rows.
        Assert.Equal(1, New CLS_Conf_Import_SPBAL().Save(New EntityObjects.CLS_Conf_Import_SPInfo With {.Servidor = "127.0.0.1", .Origen = "CLIENTE"}))
        Assert.Equal(6, SqlHelper.ExecuteDatatable("SELECT * FROM H_ReporteConteo", bare).Columns.Count)
        Assert.Equal(0, New CLS_CHK_BAL().ExecuteAssemblyBookStructure())
    End Sub

    <Fact>
    Public Sub DailyCount_SavedAgainForTheSameDay_ReplacesItsCountInOneRow()
        ReadSettings()
        Dim dal As New DataLayer.CLS_gConf_Import_SPDAL
        Dim day As Integer = CInt(Today.AddDays(-8).ToString("yyyyMMdd"))
        Dim clave As New Hashtable From {{"@C", $"C_{day}"}}
        Dim rows = Function() SqlHelper.ExecuteDatatable("SELECT CANTIDAD FROM H_COMPROBANTE_DIARIO WHERE CLAVE = @C AND NUM_DOC > 0", clave, dal.ConnectionString, 0)
        Try
            ' The "Día" analysis of FenreVikConnectionListForm: the ERP's count per day for the company's RFC.
            Dim count = Sub() dal.GetComprobantesOracle_SP(0, day, day, "AAA010101AAA", "127.0.0.1", "TCP", "14330", "ERPDB", "XXERP", "ERP", "erp#2026",
                                                            "PKG_GUARDATA", "FN_CONTEO_DIARIO", "COMPROBANTESSP", "", "Clientes", dal.ConnectionString)
            count()
            Dim erpCount = CDbl(rows().Rows(0)(0))
            SqlHelper.ExecuteNonQuery("UPDATE H_COMPROBANTE_DIARIO SET CANTIDAD = 99 WHERE CLAVE = @C", clave, dal.ConnectionString, 0)
            count()
            Assert.Equal(1, rows().Rows.Count)
            Assert.Equal(erpCount, CDbl(rows().Rows(0)(0)))
        Finally
            SqlHelper.ExecuteNonQuery("DELETE FROM H_COMPROBANTE_DIARIO WHERE CLAVE = @C", clave, dal.ConnectionString, 0)
        End Try
    End Sub
End Class
