' Shows count data handed in through dtRes and lets the user reload it for a chosen year and
' month. A search turns the picked month into a date range, fetches a summary table and a detail
' table, and links them on FechaGM so the grid shows them as master and detail. The toolbar button
' exports the grid to Excel.
Imports WeldaTor.Common.Exceptions
Imports WeldaTor.BusinessLayer
Imports LORVAVEX.MINETRA.WinForms.Common.Classes

Public Class ConteoDetalleForm

    Property dtRes As DataTable
    Dim dtgmRes As DataTable
    Dim dtgmResDET As DataTable
    Dim dtMainSource As DataTable
    Dim ds As New DataSet()

    Dim FTime As Boolean = True
    Property RangoBusqueda As String
    Property UsuarioBusqueda As String
    Property FechaBusqueda As String

    ''' <summary>
    ''' Checked values show the check symbol, and unchecked and grayed values both show the delete
    ''' symbol. If the grid has no ESTATUS column, the error is ignored.
    ''' </summary>
    Public Sub ImagColEstatus()
        Try
            Dim bic = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
            Dim imgConf = My.Resources.Symbol_Check
            Dim imgAut = My.Resources.Symbol_Delete_12x12
            bic.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style16
            bic.ImageOptions.ImageChecked = imgConf
            bic.ImageOptions.ImageGrayed = imgAut
            bic.ImageOptions.ImageUnchecked = imgAut
            bic.Name = "ESTATUS"
            GridControl1.RepositoryItems.Add(bic)
            GridView1.Columns("ESTATUS").ColumnEdit = bic
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ConteoDetalleForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        GridControl1.DataSource = dtRes

        ImagColEstatus()

        ' Years run from the current one down to 2014, newest first.
        For i As Integer = Now.Year To 2014 Step -1
            FechaInicialTextEdit.Properties.Items.Add($"{i}")
        Next
        FechaInicialTextEdit.EditValue = Now.Year
        FechaFinalTextEdit.SelectedIndex = Now.Month - 1


    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        CLS_Excel.ExportAndOpenExcelFile(GridControl1)

    End Sub

    Private Sub BuscarSimpleButton_Click(sender As Object, e As EventArgs) Handles BuscarSimpleButton.Click
        Try
            Dim spbal = New CLS_Conf_Import_SPBAL()
            ' Day 0 of the next month is the last day of the chosen month. For 2024 with index 1
            ' (February), DateSerial(2024, 3, 0) gives February 29.
            Dim f_Actual = DateSerial(CInt(FechaInicialTextEdit.EditValue), FechaFinalTextEdit.SelectedIndex + 2, 0)

            ' Bounds are yyyyMMdd strings, so that example gives "20240201" to "20240229".
            Dim rINI = $"{FechaInicialTextEdit.EditValue}{(FechaFinalTextEdit.SelectedIndex + 1).ToString("0#")}01"
            Dim rFIN = $"{FechaInicialTextEdit.EditValue}{(FechaFinalTextEdit.SelectedIndex + 1).ToString("0#")}{f_Actual.Day.ToString("0#")}"

            dtgmRes = spbal.GetNewgmCant_v2(rINI, rFIN)
            dtgmResDET = spbal.GetNewgmCantDET(rINI, rFIN)

            ' If either table is missing, the grid keeps its current source.
            If dtgmRes IsNot Nothing And dtgmResDET IsNot Nothing Then
                dtgmRes.TableName = "Comp"
                dtgmResDET.TableName = "Det"
                Dim ds As New DataSet("Comp")

                ds.Tables.Add(dtgmRes)
                ds.Tables.Add(dtgmResDET)
                Dim dataRelation As DataRelation
                Dim pk1 As DataColumn
                Dim ck1 As DataColumn
                pk1 = dtgmRes.Columns("FechaGM")
                ck1 = dtgmResDET.Columns("FechaGM")
                ' False skips creating constraints, so FechaGM need not be unique in Comp.
                dataRelation = New DataRelation("Detalles", pk1, ck1, False)
                ds.Relations.Add(dataRelation)

                GridControl1.DataSource = ds.Tables("Comp")
                GridView2.BestFitColumns()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
