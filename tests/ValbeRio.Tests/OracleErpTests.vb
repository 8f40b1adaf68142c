' Tests of the ERP calls (daily count, cancellations, connection check) through the project's own code, on the Oracle client stand-in.
Imports System.Reflection
Imports System.Windows.Forms
Imports WeldaTor.DataLayer

<Collection("SqlServer")>
Public Class OracleErpTests
    Private Const Port As String = "14330"
    Private Const Guardata As String = "server=127.0.0.1," & Port & ";uid=guardata;pwd=Guardata#1;database=GUARDATA"

    ''' <summary>The day n days ago as the yyyyMMdd number the ERP functions take.</summary>
    Private Shared Function Ago(n As Integer) As Integer
        Return CInt(Today.AddDays(-n).ToString("yyyyMMdd"))
    End Function

    ''' <summary>Runs some of the project's code and returns the text of each message box it shows, closing them.</summary>
    Private Shared Function Messages(run As Action) As String
        Return String.Join("|", FormsTests.Answer(run))
    End Function

    <Fact>
    Public Sub DailyCountTest_GivesTheErpCountOfEachDayOfTheRangeForTheRfc()
        ' The test run of the "Día" analysis (FenreVikConnectionListForm, package 0); an error would show in a message box.
        Dim t As DataTable = Nothing
        Assert.Equal("", Messages(Sub() t = New CLS_gConf_Import_SPDAL().GetComprobantesOracle_SP_TEST(0, Ago(6), Ago(1), "AAA010101AAA", "127.0.0.1", "TCP", Port, "ERPDB", "XXERP",
                                            "ERP", "erp#2026", "PKG_GUARDATA", "FN_CONTEO_DIARIO", "COMPROBANTESSP", "TEMP_COMPROBANTESSPTEST")))
        Assert.Equal({$"{Ago(5)}=3", $"{Ago(3)}=1", $"{Ago(1)}=1"}, t.Rows.Cast(Of DataRow).Select(Function(r) $"{r("FECHA")}={r("CANTIDAD")}"))
    End Sub

    <Fact>
    Public Sub Cancelled_ReportsTheRangesCancelledInvoicesOfTheRfc()
        Dim dal As New CLS_gConf_Import_SPDAL With {.ConnectionString = Guardata}
        Dim table = "TEMP_COMPROBANTESSPCANC"
        Try
            Dim t = dal.GetComprobantesOracle_SP(1, Ago(5), Ago(1), "AAA010101AAA", "127.0.0.1", "TCP", Port, "ERPDB", "XXERP", "ERP", "erp#2026",
                                                 "PKG_GUARDATA", "FN_CANCELADOS", "COMPROBANTESSP", table, "Clientes", Guardata)
            Assert.Equal({"E2000000-0000-4000-8000-000000000002", "E2000000-0000-4000-8000-000000000005"}, t.Rows.Cast(Of DataRow).Select(Function(r) r("UUID").ToString()).OrderBy(Function(u) u))
            ' A refused ERP login drops the working table from the company database it was made in, not the DAL's own, so the next run can make it.
            For Each run In {1, 2}
                Assert.Equal(0, dal.GetComprobantesOracle_SP(1, Ago(5), Ago(1), "BBB020202BBB", "127.0.0.1", "TCP", Port, "ERPDB", "XXERP", "ERP", "mala",
                                                             "PKG_GUARDATA", "FN_CANCELADOS", "COMPROBANTESSP", table, "Clientes", Guardata & "2").Columns.Count)
            Next
        Finally
            dal.DeleteTableTemp(table)
            dal.ConnectionString = Guardata & "2"
            dal.DeleteTableTemp(table)
        End Try
    End Sub

    ''' <summary>Clicks the settings form's Validar button with this password and returns what it shows.</summary>
    Private Shared Function Validar(password As String) As String
        Dim f As New Forms.ErpConnectionSettingsForm
        f.Show()
        Dim find = Function(name As String) f.Controls.Find(name, True)(0)
        For Each kv In {({"txtservidor", "127.0.0.1"}), ({"txtPuerto", Port}), ({"txtNombreServicio", "erpdb"}), ({"DBComboBoxEdit", "XXERP"}), ({"txtUsuario", "erp"}), ({"txtpassword", password})}
            find(kv(0)).Text = kv(1)
        Next
        CType(find("txtProtocolo"), ComboBox).Text = "TCP"
        Dim seen = Messages(Sub() CType(find("btnvalidar"), Button).PerformClick())
        f.Dispose() ' Close would validate the empty licence box, which shows a message of its own.
        Return seen
    End Function

    <Fact>
    Public Sub Validar_AcceptsTheErpLoginAndShowsTheRefusalOfAWrongPassword()
        Assert.Equal("Conexion Satisfactoria", Validar("erp#2026"))
        Assert.StartsWith("La conexión no pude realizarse: Login failed for user 'ERP'.", Validar("erp#2025"))
    End Sub

    <Fact>
    Public Sub Licencia_IsRefusedByTheLicenceService()
        Dim f As New Forms.ErpConnectionSettingsForm
        f.Show()
        Dim box = f.Controls.Find("TextEditLicencia", True)(0)
        box.Text = "ABCD-EFGH-IJKL-MNOP"
        Dim e As New System.ComponentModel.CancelEventArgs
        Dim seen = Messages(Sub() f.GetType().GetMethod("TextEditLicencia_Validating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {box, e}))
        f.Dispose()
        Assert.Equal("La Licencia capturada no es válida, favor de verificar.", seen)
        Assert.True(e.Cancel)
    End Sub
End Class
