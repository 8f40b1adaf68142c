' Tests of ValbeRio's forms on the DevExpress and framework WinForms stand-ins: ribbon buttons clicked on screen run the forms' handlers.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Common

<Collection("SqlServer")>
Public Class FormsTests
    Private Shared Function Find(Of T As Control)(root As Control, name As String) As T
        For Each c As Control In root.Controls
            If TypeOf c Is T AndAlso (c.Name = name OrElse c.Text = name) Then Return DirectCast(c, T)
            Dim r = Find(Of T)(c, name)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>Clicks the ribbon button shown with this caption.</summary>
    Private Shared Sub ClickRibbon(f As eBookGeneralRibbonForm, caption As String)
        Find(Of Button)(f.RibbonControl, caption).PerformClick()
    End Sub

    ''' <summary>Logs in as GLC does and shows the single-company connection list.</summary>
    Private Shared Function ShowList() As Forms.FenreVikConnectionListForm
        LORVAVEX.PROCNASA.GLOBAL.CONFIG = Nothing
        Assert.Equal("", New WeldaTor.BusinessLayer.CLS_Execute().Login({"LORVAVEX", "XXXX", "GLC"}, AppDomain.CurrentDomain.BaseDirectory))
        Dim f As New Forms.FenreVikConnectionListForm With {.MultiEmpresa = 0}
        f.Show()
        Return f
    End Function

    Private Shared Function CheckMarks(f As Forms.FenreVikConnectionListForm) As GridCheckMarksSelection
        Return CType(f.GetType().GetField("TempGridCheckMarksSelection", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), GridCheckMarksSelection)
    End Function

    <Fact>
    Public Sub TestResultForm_ExcelButtonWritesTheGridRows_AceptarCloses()
        Dim t As New DataTable
        t.Columns.Add("UUID")
        t.Columns.Add("Total", GetType(Decimal))
        t.Rows.Add("A-1", 10.5D)
        t.Rows.Add("B-2", 7D)
        Dim f As New frm_Test_SP With {.dtResult = t}
        f.Show()
        Dim before = Directory.GetFiles(Path.GetTempPath(), "GridControl1_*.xls")
        ClickRibbon(f, "Exportar a excel")
        Dim xml = File.ReadAllText(Directory.GetFiles(Path.GetTempPath(), "GridControl1_*.xls").Except(before).Single())
        Assert.Contains(">UUID<", xml)
        Assert.Contains(">B-2<", xml)
        Assert.Contains("ss:Type=""Number"">10.5<", xml)
        ClickRibbon(f, "Aceptar")
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub ConnectionList_ModifyOpensTheCheckedRowInTheSettingsForm_SavingClosesItWithoutAskingForTheHiddenLicence()
        Dim f = ShowList()
        Dim view = CType(Find(Of DevExpress.XtraGrid.GridControl)(f, "ListaGridControl").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        Dim row = Enumerable.Range(0, view.RowCount).First(Function(i) view.GetRowCellValue(i, "ORIGEN").ToString() = "CLIENTE")
        Dim checks = CheckMarks(f)
        checks.SelectRow(row, True)
        Dim seen = ""
        Dim boxes As New List(Of String)
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                    boxes.Add(box.Text)
                                    box.Close()
                                Next
                                Dim dlg = Application.OpenForms.OfType(Of Forms.ErpConnectionSettingsForm)().FirstOrDefault()
                                If dlg Is Nothing OrElse Not dlg.Visible OrElse seen <> "" Then Return
                                seen = String.Join("|", Find(Of TextBox)(dlg, "txtservidor").Text, Find(Of ComboBox)(dlg, "TipoComprobanteComboBoxEdit").Text,
                                                   Find(Of TextBox)(dlg, "TextEditFuncion").Text)
                                dlg.BeginInvoke(Sub() ClickRibbon(dlg, "Guardar"))
                            End Sub
        tm.Start()
        ClickRibbon(f, "Modificar")
        tm.Stop()
        Assert.Equal($"{view.GetRowCellValue(row, "SERVIDOR")}|CLIENTE|{view.GetRowCellValue(row, "FUNCION")}", seen)
        ' "Datos Guardados" only: the licence box is hidden in single-company mode.
        Assert.Equal({"Guardar"}, boxes)
        Assert.Equal(0, checks.SelectedCount)
        f.Close()
    End Sub

    <Fact>
    Public Sub ConnectionList_ImportWithNothingCheckedWarns_AndImportWorksAfterIt()
        Dim f = ShowList()
        Dim warned = False
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Text = "Importar")
                                If box Is Nothing Then Return
                                tm.Stop()
                                warned = True
                                box.Close()
                            End Sub
        tm.Start()
        ClickRibbon(f, "Importar")
        Assert.True(warned)
        CheckMarks(f).SelectRow(0, True)
        ClickRibbon(f, "Importar")
        Application.OpenForms.OfType(Of Forms.ImportRunForm)().Single().Close()
        f.Close()
    End Sub
End Class
