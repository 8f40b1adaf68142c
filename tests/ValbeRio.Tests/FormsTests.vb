' Tests of ValbeRio's forms on the DevExpress and framework WinForms stand-ins: ribbon buttons clicked on screen run the forms' handlers.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Common

<Collection("SqlServer")>
Public Class FormsTests
    ''' <summary>
    ''' The control tree is searched depth-first, and a control matches on either Name or Text, so a
    ''' designer name and a visible caption both work; Nothing comes back when no control matches,
    ''' so chained calls on the result throw for an absent name.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(root As Control, name As String) As T
        For Each c As Control In root.Controls
            If TypeOf c Is T AndAlso (c.Name = name OrElse c.Text = name) Then Return DirectCast(c, T)
            ' Each child's whole subtree is searched before its next sibling, and the first hit
            ' anywhere ends the search.
            Dim r = Find(Of T)(c, name)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>Clicks the ribbon button shown with this caption.</summary>
    Private Shared Sub ClickRibbon(f As eBookGeneralRibbonForm, caption As String)
        ' The ribbon is searched for a Button whose Text equals the caption, so a ribbon item is
        ' only reachable this way if it sits in the ribbon's control tree as a WinForms Button;
        ' PerformClick runs its handler on this thread before returning.
        Find(Of Button)(f.RibbonControl, caption).PerformClick()
    End Sub

    ''' <summary>Logs in as GLC does and shows the single-company connection list.</summary>
    Private Shared Function ShowList() As Forms.FenreVikConnectionListForm
        ' Clearing the shared CONFIG makes Login read the settings file again instead of reusing
        ' whatever an earlier test left there.
        LORVAVEX.PROCNASA.GLOBAL.CONFIG = Nothing
        ' Login returns an empty string on success and the refusal text otherwise, so a failed
        ' login shows its reason in the assertion.
        Assert.Equal("", New WeldaTor.BusinessLayer.CLS_Execute().Login({"LORVAVEX", "XXXX", "GLC"}, AppDomain.CurrentDomain.BaseDirectory))
        ' MultiEmpresa = 0 is the single-company mode the tests below rely on, for example to hide
        ' the licence prompt on saving.
        Dim f As New Forms.FenreVikConnectionListForm With {.MultiEmpresa = 0}
        f.Show()
        Return f
    End Function

    Private Shared Function CheckMarks(f As Forms.FenreVikConnectionListForm) As GridCheckMarksSelection
        ' The check-mark selection is a private instance field read by reflection; if the field is
        ' renamed, GetField gives Nothing and this line throws.
        Return CType(f.GetType().GetField("TempGridCheckMarksSelection", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), GridCheckMarksSelection)
    End Function

    ''' <summary>Runs a step and answers what it opens: the date dialog takes today, the RFC prompt takes rfc, message boxes
    ''' and result windows close; returns the boxes' texts and "frm_Test_SP" for each result window, in order.</summary>
    Friend Shared Function Answer(run As Action, Optional rfc As String = "") As List(Of String)
        ' seen keeps texts in the order they were met; results holds each result window already
        ' counted, so one still open on a later tick is not listed twice.
        Dim seen As New List(Of String), results As New HashSet(Of Form)
        ' A WinForms timer ticks on the UI thread while run sits inside a message loop such as a
        ' modal dialog, which is how the handler can answer windows that run is blocked on.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                ' ToList takes a snapshot because closing forms changes
                                ' Application.OpenForms during the loop; hidden forms are skipped.
                                For Each w In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
                                    ' The box is recognised by type name and its message read from
                                    ' the private field msgbox_text, since its caption is not the
                                    ' message.
                                    If w.GetType().Name = "MessageBoxForm" Then
                                        seen.Add(w.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(w).ToString())
                                        w.Close()
                                    ElseIf TypeOf w Is Forms.ImportRunForm Then
                                        ' BeginInvoke posts the click to the form's message queue,
                                        ' so the run form's handler runs after this tick returns
                                        ' instead of inside it.
                                        w.BeginInvoke(Sub() Find(Of Button)(w, "AceptarSimpleButton").PerformClick())
                                    ElseIf w.Text = "Parámetros" Then
                                        ' The parameter prompt must hold exactly one TextBox, or
                                        ' Single throws; the rfc argument, empty by default, is
                                        ' typed there before accepting.
                                        w.Controls.OfType(Of TextBox)().Single().Text = rfc
                                        w.BeginInvoke(Sub() CType(w.AcceptButton, Button).PerformClick())
                                    ElseIf TypeOf w Is frm_Test_SP AndAlso results.Add(w) Then
                                        seen.Add("frm_Test_SP")
                                        w.Close()
                                    End If
                                Next
                            End Sub
        tm.Start()
        Try
            ' Ticks arrive only while run is pumping messages; a window run leaves open after
            ' returning is not answered here.
            run()
        Finally
            ' Stopping in Finally keeps the timer from answering windows of later steps, even when
            ' run throws.
            tm.Stop()
            ' A result window shown before a message box is not closed while the box is up.
            For Each w In results.Where(Function(x) Not x.IsDisposed)
                w.Close()
            Next
        End Try
        Return seen
    End Function

    <Fact>
    Public Sub TestResultForm_ExcelButtonWritesTheGridRows_AceptarCloses()
        ' One text and one decimal column, so the export shows both a plain cell and a typed
        ' number cell.
        Dim t As New DataTable
        t.Columns.Add("UUID")
        t.Columns.Add("Total", GetType(Decimal))
        t.Rows.Add("A-1", 10.5D)
        t.Rows.Add("B-2", 7D)
        Dim f As New frm_Test_SP With {.dtResult = t}
        f.Show()
        ' Files already in the temp folder are noted so that Except leaves only the file this
        ' click writes; Single fails if there are none or several.
        Dim before = Directory.GetFiles(Path.GetTempPath(), "GridControl1_*.xls")
        ClickRibbon(f, "Exportar a excel")
        ' The export is read as XML Spreadsheet text: the checks find a header cell, a text cell,
        ' and the decimal written as a Number cell with a point.
        Dim xml = File.ReadAllText(Directory.GetFiles(Path.GetTempPath(), "GridControl1_*.xls").Except(before).Single())
        Assert.Contains(">UUID<", xml)
        Assert.Contains(">B-2<", xml)
        Assert.Contains("ss:Type=""Number"">10.5<", xml)
        ClickRibbon(f, "Aceptar")
        ' A form opened with Show is disposed when it closes, so IsDisposed proves Aceptar closed
        ' it.
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub ConnectionList_ModifyOpensTheCheckedRowInTheSettingsForm_SavingClosesItWithoutAskingForTheHiddenLicence()
        Dim f = ShowList()
        Dim view = CType(Find(Of DevExpress.XtraGrid.GridControl)(f, "ListaGridControl").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        ' The first row whose ORIGEN is CLIENTE is taken; First throws if the list has none.
        Dim row = Enumerable.Range(0, view.RowCount).First(Function(i) view.GetRowCellValue(i, "ORIGEN").ToString() = "CLIENTE")
        Dim checks = CheckMarks(f)
        checks.SelectRow(row, True)
        ' seen stays empty until the settings dialog is first read, so later ticks neither
        ' overwrite it nor click Guardar a second time.
        Dim seen = ""
        Dim boxes As New List(Of String)
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                    ' Boxes are recorded by caption, not by message.
                                    boxes.Add(box.Text)
                                    box.Close()
                                Next
                                Dim dlg = Application.OpenForms.OfType(Of Forms.ErpConnectionSettingsForm)().FirstOrDefault()
                                If dlg Is Nothing OrElse Not dlg.Visible OrElse seen <> "" Then Return
                                seen = String.Join("|", Find(Of TextBox)(dlg, "txtservidor").Text, Find(Of ComboBox)(dlg, "TipoComprobanteComboBoxEdit").Text,
                                                   Find(Of TextBox)(dlg, "TextEditFuncion").Text)
                                ' Guardar is posted with BeginInvoke so the save runs from the
                                ' dialog's own loop after this tick ends.
                                dlg.BeginInvoke(Sub() ClickRibbon(dlg, "Guardar"))
                            End Sub
        tm.Start()
        ' The click returns only after the settings dialog has closed, so by the next line the
        ' timer has read it and saved.
        ClickRibbon(f, "Modificar")
        tm.Stop()
        ' The dialog must show the checked row's server and function, and its voucher-type combo
        ' must show the row's origin.
        Assert.Equal($"{view.GetRowCellValue(row, "SERVIDOR")}|CLIENTE|{view.GetRowCellValue(row, "FUNCION")}", seen)
        ' "Datos Guardados" only: the licence box is hidden in single-company mode.
        Assert.Equal({"Guardar"}, boxes)
        ' Saving clears the list's check marks.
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
                                ' The timer stops at the first warning, so the second Importar
                                ' click, with a row checked, is not answered by it.
                                tm.Stop()
                                warned = True
                                box.Close()
                            End Sub
        tm.Start()
        ClickRibbon(f, "Importar")
        Assert.True(warned)
        CheckMarks(f).SelectRow(0, True)
        ClickRibbon(f, "Importar")
        ' The second click leaves exactly one ImportRunForm open, or Single fails; it is closed
        ' here so it does not outlive the test.
        Application.OpenForms.OfType(Of Forms.ImportRunForm)().Single().Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub ConnectionList_HiddenTestRuns_RefuseAnotherOrigin_AndShowTheirErrorBeforeTheResult()
        Dim f = ShowList()
        ' Ctrl+Shift+L is handed straight to the protected OnKeyDown by reflection, as a key press
        ' on the form would reach it.
        f.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.Control Or Keys.Shift Or Keys.L)})
        Dim view = CType(Find(Of DevExpress.XtraGrid.GridControl)(f, "ListaGridControl").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        ' Clearing first and then marking the first row of the given origin makes each step run on
        ' exactly one row.
        Dim check = Sub(origen As String)
                        CheckMarks(f).ClearSelection()
                        CheckMarks(f).SelectRow(Enumerable.Range(0, view.RowCount).First(Function(i) view.GetRowCellValue(i, "ORIGEN").ToString() = origen), True)
                    End Sub
        check("PROVEEDOR")
        ' A single-company row has no project to run against: the error shows before the (empty) result.
        Dim conteo = Answer(Sub() CType(f.GetType().GetProperty("ConteoBarButtonItem", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), DevExpress.XtraBars.BarItem).PerformClick())
        ' Only the order is checked here: whatever the first text is, a single result window
        ' follows it.
        Assert.Equal({"frm_Test_SP"}, conteo.Skip(1))
        check("PROVEEDOR")
        ' On a PROVEEDOR row, Estatus shows only the refusal and opens no result window.
        Assert.Equal({"La conexión no es de origen CLIENTE, no puede hacerce la prueba con esta conexión."}, Answer(Sub() ClickRibbon(f, "Estatus")))
        check("CLIENTE")
        ' On the CLIENTE row, Estatus shows the same error that Conteo showed, then a result
        ' window, then the success message.
        Assert.Equal({conteo(0), "frm_Test_SP", "El proceso se ejecutó correctamente."}, Answer(Sub() ClickRibbon(f, "Estatus")))
        f.Close()
    End Sub

    <Fact>
    Public Sub ConnectionList_BackgroundRun_ForACompanyWithoutItsRecord_AsksTheRfcAndConfirmsWithIt()
        LORVAVEX.PROCNASA.GLOBAL.CONFIG = Nothing
        Assert.Equal("", New WeldaTor.BusinessLayer.CLS_Execute().Login({"LORVAVEX", "XXXX", "GLC"}, AppDomain.CurrentDomain.BaseDirectory))
        Dim list = New WeldaTor.DataLayer.CLS_gConf_Import_SPDAL().GetEntityObject_List(1).Where(Function(c) c.Id_Proyecto = 2 AndAlso c.Origen = "CLIENTE").ToList()
        Dim f As New Forms.FenreVikConnectionListForm With {.MultiEmpresa = 1}
        f.Show()
        Dim company = "server=127.0.0.1,14330;uid=guardata;pwd=Guardata#1;database=GUARDATA2"
        Dim saved = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable("SELECT * FROM dbCOMPANIA", company)
        LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery("DELETE FROM dbCOMPANIA", company)
        Try
            Dim day = Today.ToString("yyyyMMdd")
            Dim seen = Answer(Sub() f.ObtenRespuestaCallBack(day, day, 0, 0, list), "XAXX010101000")
            Assert.Equal({$"¿Desea continuar y realizar la consulta con los parámetros{vbNewLine} FechaInicial: {day} , FechaFinal: {day} y RFC: XAXX010101000?", "El proceso terminó la ejecución."}, seen)
        Finally
            For Each r As DataRow In saved.Rows
                LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery($"INSERT INTO dbCOMPANIA ({String.Join(", ", saved.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))}) VALUES ({String.Join(", ", saved.Columns.Cast(Of DataColumn).Select(Function(c) "@" & c.ColumnName))})",
                    New Hashtable(saved.Columns.Cast(Of DataColumn).ToDictionary(Function(c) "@" & c.ColumnName, Function(c) r(c))), company, 0)
            Next
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SettingsForm_SaveThatFails_ShowsWhyAndStaysOpen()
        ' The settings are read from the base directory, and then the password in the system
        ' connection string is changed so the save's login fails.
        LORVAVEX.PROCNASA.GLOBAL.CONFIG = New LORVAVEX.PROCNASA.BusinessLayer.CLS_Config99("Lorvavex", AppDomain.CurrentDomain.BaseDirectory)
        LORVAVEX.PROCNASA.GLOBAL.CONFIG.Read()
        LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString.Replace("Guardata#1", "mala")
        Dim f As New Forms.ErpConnectionSettingsForm
        f.Show()
        For Each kv In {({"txtservidor", "127.0.0.1"}), ({"txtPuerto", "14330"}), ({"txtNombreServicio", "erpdb"}), ({"DBComboBoxEdit", "XXERP"}), ({"txtUsuario", "erp"}),
                        ({"txtpassword", "erp#2026"}), ({"TextEditFuncion", "FN"}), ({"TextEditPaquete", "PKG"}), ({"TextEditSP", "PRC"})}
            ' Controls.Find searches all descendants; each named field must exist, or indexing the
            ' empty result throws.
            f.Controls.Find(kv(0), True)(0).Text = kv(1)
        Next
        ' The single message must be the SQL Server login refusal, and the form must still be
        ' visible afterwards.
        Assert.StartsWith("Login failed for user 'guardata'", Assert.Single(Answer(Sub() ClickRibbon(f, "Guardar"))))
        Assert.True(f.Visible)
        f.Dispose()
        ' CONFIG is reset so that later tests do not inherit the changed connection string.
        LORVAVEX.PROCNASA.GLOBAL.CONFIG = Nothing
    End Sub
End Class
