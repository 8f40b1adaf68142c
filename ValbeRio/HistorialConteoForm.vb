' Lists report rows in a grid and opens a detail dialog for the focused row. On load,
' loadHistorialConteo fills the shared dtRes from CLS_ReporteConteo_BAL and the table is bound to
' GridControl1. The bar button reads the focused row's cells, fetches detail rows by NUM_DOC and
' hands them to ConteoDetalleForm.
Imports DevExpress.XtraBars
Imports WeldaTor.BusinessLayer
Imports WeldaTor.Entiti
Imports DevExpress.XtraEditors
Imports DevExpress
Public Class HistorialConteoForm
    ''' <summary>
    ''' Stays Nothing if the fetch in loadHistorialConteo throws.
    ''' </summary>
    Dim dtRes As DataTable
    Private ConteoBAL As New CLS_ReporteConteo_BAL

    Public Sub loadHistorialConteo()
        Try

            dtRes = ConteoBAL.GetEntityObject



        Catch ex As Exception

            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Public Sub VisualizarConteo()
        Try
            Dim IdBusqueda, FechaBusqueda, UsuarioBusqueda, RangoBusqueda As String

            IdBusqueda = GridView1.GetFocusedRowCellValue("NUM_DOC")
            FechaBusqueda = GridView1.GetFocusedRowCellValue("FechaBusqueda")
            UsuarioBusqueda = GridView1.GetFocusedRowCellValue("USUARIO")
            RangoBusqueda = GridView1.GetFocusedRowCellValue("RangoBusqueda")

            Dim dt As DataTable
            ' The focused row's NUM_DOC keys the detail lookup.
            dt = ConteoBAL.GetEntityObjectDet(IdBusqueda)
            Dim _frm As New ConteoDetalleForm
            _frm.FechaBusqueda = FechaBusqueda
            _frm.UsuarioBusqueda = UsuarioBusqueda
            _frm.RangoBusqueda = RangoBusqueda
            _frm.dtRes = dt
            ' ShowDialog blocks until the dialog closes, so Dispose runs only after the user is
            ' done with it.
            _frm.ShowDialog()
            _frm.Dispose()
        Catch ex As Exception

            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub HistorialConteoForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try
            loadHistorialConteo()
            ' Bound after loading, so a failed fetch leaves the grid without data.
            GridControl1.DataSource = dtRes

        Catch ex As Exception

            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        ' Acts on whichever grid row is focused when the button is clicked.
        VisualizarConteo()

    End Sub
End Class
