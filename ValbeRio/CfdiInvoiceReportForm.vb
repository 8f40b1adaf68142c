' Shows a caller-supplied DataTable in a grid, and lets the user export the grid to an Excel file
' that is then opened.
Imports DevExpress
Imports DevExpress.XtraEditors
Imports GuardataFenreVik.PAC
Imports System.Runtime.CompilerServices
Imports LORVAVEX.MINETRA.Data.Logic
Public Class CfdiInvoiceReportForm

    Public Property dtRes As DataTable

    Private Sub CfdiInvoiceReportForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The grid is bound only here, so dtRes must be assigned before the form loads.
        Me.GridControl1.DataSource = Me.dtRes
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        LORVAVEX.MINETRA.WinForms.Common.Classes.CLS_Excel.ExportAndOpenExcelFile(Me.GridControl1)
    End Sub

End Class
