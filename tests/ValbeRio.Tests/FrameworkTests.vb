' Tests of the framework stand-in's jobs (settings, users, books, projects, licence), through WeldaTor's own classes.
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.DefaultBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.BusinessLayer.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports WeldaTor
Imports WeldaTor.EntityObjects

<Collection("SqlServer")>
Public Class FrameworkTests
    ''' <summary>Logs in as ValbeRio does, reading the settings file shipped beside the program.</summary>
    Private Shared Function Login(ParamArray args As String()) As String
        ' Clearing CONFIG forces Login to read the settings file again, so each test starts from
        ' the same settings.
        [GLOBAL].CONFIG = Nothing
        Return New BusinessLayer.CLS_Execute().Login(args, AppDomain.CurrentDomain.BaseDirectory)
    End Function

    <Fact>
    Public Sub Login_AcceptsSeededUserAndRefusesWrongPassword()
        ' An empty string from Login means the seeded user was accepted.
        Assert.Equal("", Login("LORVAVEX", "XXXX", "GJI"))
        ' Login fills GLOBAL.gUsuario, whose group and position come from the seeded user.
        Assert.Equal(2, [GLOBAL].gUsuario.GroupId)
        Assert.Equal(3, [GLOBAL].gUsuario.Puesto)
        ' The same user with a differently cased password gets the unknown-user message.
        Assert.Equal("El usuario especificado no existe, favor de verificar los datos.", Login("LORVAVEX", "xxxx", "GJI"))
    End Sub

    <Fact>
    Public Sub ConnectionInsert_TakesNextFolioAndUpdateChangesIt()
        Login("LORVAVEX", "XXXX", "GJI")
        Dim dal As New DataLayer.CLS_gConf_Import_SPDAL
        Dim info As New CLS_Conf_Import_SPInfo With {.Servidor = "erp-uno", .Origen = "CLIENTE", .Puerto = "1521", .Protocolo = "TCP"}
        ' Insert returns the folio it took, so two inserts of the same info give consecutive
        ' folios, and the block's current folio ends at the second.
        Dim first = dal.Insert(info)
        Dim second = dal.Insert(info)
        Assert.Equal(first + 1, second)
        Assert.Equal(second, CInt(SqlHelper.ExecuteScalar("SELECT FOL_ACT FROM dbCONF_BLOQ WHERE DES_BLOQ = 'Conf_Import_SP' AND ESTATUS = 'A'", dal.ConnectionString)))
        info.Id = second
        info.Servidor = "erp-dos"
        ' Update reports one affected row, and only the updated folio's server changes.
        Assert.Equal(1, dal.Update(info))
        Assert.Equal("erp-dos", dal.GetEntityObject(second).Servidor)
        Assert.Equal("erp-uno", dal.GetEntityObject(first).Servidor)
    End Sub

    <Fact>
    Public Sub ImportProject_ComesFromProjectsSysWithItsCompanyRfc_UnknownOneIsRefused()
        Login("LORVAVEX", "XXXX", "GJI")
        Dim import As New CLS_gImportMulti("")
        ' After the lookup, the shared system connection points at the project's database, as the
        ' next assert checks.
        Dim p = import.VerifyGetSelectProject("2")
        Assert.Contains("database=GUARDATA2", [GLOBAL].CONFIG.SystemConnectionString)
        ' The company's connection is built as CLS_gImportMulti.Import builds it.
        Dim db As New CLS_DatabaseConnectionInfo With {.Server = p.EbookServer, .Database = p.EbookDatabase, .UserName = p.EbookUser, .Password = p.EbookPassword}
        Dim company As New CLS_CompaniaBAL With {.ConnectionString = New CLS_DatabaseConnection().GetConnectionString(db)}
        Assert.Equal("BBB020202BBB", company.GetCompaniaInfo().Rfc)
        ' A project missing from Projects.sys goes to the licence service, which knows none.
        Assert.Contains("[9]", Assert.Throws(Of Exception)(Function() import.VerifyGetSelectProject("9")).Message)
    End Sub
End Class
