' Tests of WeldaTor's T-SQL batches (connection list, soft delete, daily counts), run unchanged on the SQL Server stand-in.
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports LORVAVEX.PROCNASA.DataAccess
Imports WeldaTor.DataLayer
Imports WeldaTor.EntityObjects

<Collection("SqlServer")>
Public Class SqlServerTests
    ''' <summary>The settings ValbeRio reads at start; the DAL takes its system connection (GUARDATA) from them.</summary>
    Private Shared Function Dal() As CLS_gConf_Import_SPDAL
        [GLOBAL].CONFIG = New CLS_Config99("Lorvavex", AppDomain.CurrentDomain.BaseDirectory)
        [GLOBAL].CONFIG.Read()
        Return New CLS_gConf_Import_SPDAL
    End Function

    Private Shared Function Day(n As Integer) As String
        Return Today.AddDays(-n).ToString("yyyyMMdd")
    End Function

    ''' <summary>Each row as "yyyyMMdd:col1:col2...", the day taken from FechaGM.</summary>
    Private Shared Function Rows(t As DataTable, ParamArray cols As String()) As String()
        Return t.Rows.Cast(Of DataRow).Select(Function(r) CDate(r("FechaGM")).ToString("yyyyMMdd") & String.Concat(cols.Select(Function(c) ":" & r(c).ToString()))).ToArray()
    End Function

    <Fact>
    Public Sub ConnectionList_ShowsLiveRowsOfTheMode_DeleteHidesARowAndDeletingAgainBringsItBack()
        Dim d = Dal()
        Assert.Equal({3, 4, 5}, d.GetEntityObjectList(1).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Num_Doc"))).OrderBy(Function(x) x))
        Dim proveedor = d.GetEntityObject(d.GetEntityObjectList(0).Rows(1))
        Assert.Equal({"PROVEEDOR", "PKG_GUARDATA", "", "FN_CONTEO_DIARIO"}, {proveedor.Origen, proveedor.Paquete, proveedor.FuncionCSP, proveedor.FuncionDSP})
        Try
            Assert.Equal(1, d.Delete(4))
            Assert.Equal({3, 5}, d.GetEntityObjectList(1).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Num_Doc"))).OrderBy(Function(x) x))
            Assert.Equal(0, d.GetEntityObject(4).Id)
            Assert.Equal(0, d.Delete(4))
        Finally
            Assert.Equal(1, d.Delete(-4))
        End Try
        Assert.True(d.GetEntityObject(4).MultiEmpresa)
    End Sub

    ''' <summary>Invoices (H_gMaestra) and ERP daily counts (H_COMPROBANTE_DIARIO) of 40 and 38 days ago, apart from other tests' rows:
    ''' 40 days ago 2 customer + 1 supplier invoices against ERP 2 + 1; 38 days ago 1 + 2 (and a deleted customer one) against ERP 1 + 1 creditor.</summary>
    Private Shared Sub AddDays(cs As String)
        Dim n = 9000
        For Each inv In {"40C", "40C", "40P", "38C", "38P", "38P", "38X"}
            n += 1
            SqlHelper.ExecuteNonQuery("INSERT INTO H_gMaestra (NUM_DOC, UUID, Origen, FechaFacturacion) VALUES (@N, @U, @O, @F)", New Hashtable From {
                {"@N", If(inv.EndsWith("X"), -n, n)}, {"@U", "PRUEBA-" & n}, {"@O", If(inv.EndsWith("P"), "Proveedores", "Clientes")}, {"@F", Today.AddDays(-CInt(inv.Substring(0, 2))).AddHours(13)}}, cs, 0)
        Next
        For Each erp In {"40:Clientes:2", "40:Proveedores:1", "38:Clientes:1", "38:Acreedores:1"}
            n += 1
            Dim f = erp.Split(":"c)
            SqlHelper.ExecuteNonQuery("INSERT INTO H_COMPROBANTE_DIARIO (NUM_DOC, FECHA, CANTIDAD, ORIGEN, CLAVE) VALUES (@N, @F, @C, @O, @K)", New Hashtable From {
                {"@N", n}, {"@F", Day(CInt(f(0)))}, {"@C", CDbl(f(2))}, {"@O", f(1)}, {"@K", "PRUEBA"}}, cs, 0)
        Next
    End Sub

    Private Shared Sub RemoveDays(cs As String)
        SqlHelper.ExecuteNonQuery("DELETE FROM H_gMaestra WHERE UUID LIKE 'PRUEBA-%'", cs)
        SqlHelper.ExecuteNonQuery("DELETE FROM H_COMPROBANTE_DIARIO WHERE CLAVE = 'PRUEBA'", cs)
    End Sub

    <Fact>
    Public Sub DailyCounts_CompareEachDaysInvoicesWithTheErpCounts_InTotalAndPerSide()
        Dim d = Dal()
        AddDays(d.ConnectionString)
        Try
            Dim v2 = CType(d.GetNewgmCant_v2(Day(40), Day(38)), DataTable)
            Assert.Equal({Day(40) & ":3:3:True", Day(39) & ":0:0:True", Day(38) & ":3:2:False"}, Rows(v2, "CantidadGM", "CANTIDADERP", "ESTATUS"))
            Dim det = CType(d.GetNewgmCantDET(Day(40), Day(38)), DataTable)
            Assert.Equal({Day(40) & ":2:1:2:1", Day(39) & ":0:0:0:0", Day(38) & ":1:2:1:1"}, Rows(det, "CantidadGMC", "CantidadGMP", "CCantidadERP", "PCantidadERP"))
            ' ConteoDetalleForm relates the two results on FechaGM, which needs one column type on both sides.
            Assert.Equal(GetType(Date), v2.Columns("FechaGM").DataType)
            Assert.Equal(v2.Columns("FechaGM").DataType, det.Columns("FechaGM").DataType)
            Assert.Equal(GetType(Boolean), v2.Columns("ESTATUS").DataType)
            ' All of a day's invoices against the sum of its ERP rows: several ERP rows do not multiply the invoices.
            Assert.Equal({Day(40) & ":3:3:True", Day(39) & ":0:0:True", Day(38) & ":4:2:False"}, Rows(CType(d.GetNewgmCant(Day(40), Day(38)), DataTable), "CantidadGM", "CANTIDADERP", "ESTATUS"))
            ' The same count beside each ERP row of the day (two on day 40 and on day 38, none on day 39).
            Assert.Equal(5, d.GetgmCant(Day(40), Day(38)).Rows.Count)
        Finally
            RemoveDays(d.ConnectionString)
        End Try
    End Sub

    <Fact>
    Public Sub GetgmCant_MatchesEachDaysCountOfTheOriginWithTheErpTable()
        Dim d = Dal()
        Dim erp = "TEMP_CONTEOERP_PRUEBA"
        AddDays(d.ConnectionString)
        SqlHelper.ExecuteNonQuery($"CREATE TABLE [{erp}] (FECHAERP datetime, CANTIDADERP int)", d.ConnectionString)
        ' A TempDate table in the database, as left by a batch that stopped before its end, is none of this count's.
        SqlHelper.ExecuteNonQuery("CREATE TABLE TempDate (FechaGM datetime)", d.ConnectionString)
        Try
            For Each kv In {({Day(40), 2}), ({Day(38), 1})}
                SqlHelper.ExecuteNonQuery($"INSERT INTO [{erp}] (FECHAERP, CANTIDADERP) VALUES (@F, @C)", New Hashtable From {{"@F", kv(0)}, {"@C", kv(1)}}, d.ConnectionString, 0)
            Next
            ' This count keeps deleted invoices; a day without an ERP row joins to NULL and sorts first.
            Assert.Equal({Day(39) & ":0:False", Day(40) & ":2:True", Day(38) & ":2:False"}, Rows(d.GetgmCant(Day(40), Day(38), erp, "Clientes", d.ConnectionString), "CantidadGM", "ESTATUS"))
        Finally
            d.DeleteTableTemp(erp)
            d.DeleteTableTemp("TempDate")
            RemoveDays(d.ConnectionString)
        End Try
    End Sub
End Class
