Namespace EntityObjects

Public Class CLS_ReporteConteo_Info
    Public Property Id As Integer
    Public Property RangoBusqueda As String
    Public Property FechaBusqueda As DateTime
    Public Property Origen As String
    Public Property Proceso As String
    ''' <summary>
    ''' Nothing until assigned.
    ''' </summary>
    Public Property Detalle As List(Of CLS_ReporteConteoDET_Info)

    Public Class FieldNames
        ''' <summary>
        ''' Id is read from and written to the Num_Doc column, not a column named Id.
        ''' </summary>
        Public Const Id As String = "Num_Doc"
        Public Const RangoBusqueda As String = "RangoBusqueda"
        Public Const FechaBusqueda As String = "FechaBusqueda"
        Public Const Origen As String = "Origen"
        Public Const Proceso As String = "Proceso"
    End Class
End Class
End Namespace
