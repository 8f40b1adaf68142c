' Shows a DataTable supplied by the caller in a grid, with buttons to close it or export the grid
' to Excel and open the file.
Imports LORVAVEX.MINETRA.WinForms.Common.Classes

Public Class frm_Test_SP
    Public Property dtResult As DataTable

    Private Sub AceptarBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AceptarBarButtonItem.ItemClick
        Me.Close()
    End Sub

    ''' <summary>
    ''' dtResult must be set before the form loads. If it is Nothing, the grid stays unbound.
    ''' </summary>
    Private Sub frm_Test_SP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If dtResult IsNot Nothing Then
            Me.GridView1.GridControl.DataSource = dtResult
        End If
    End Sub

    Private Sub ExcelBarButtonItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ExcelBarButtonItem.ItemClick
        CLS_Excel.ExportAndOpenExcelFile(Me.GridControl1)
    End Sub
End Class
