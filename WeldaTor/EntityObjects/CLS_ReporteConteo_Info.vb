' Holds the header of a count report (search range, search date, origin and process) and keeps its
' detail rows in Detalle.
Namespace EntityObjects
Public Class CLS_ReporteConteo_Info
    Public Class FieldNames
        Public Const Id As String = "Num_Doc"
        Public Const RangoBusqueda As String = "RangoBusqueda"
        Public Const FechaBusqueda As String = "FechaBusqueda"
        Public Const Origen As String = "Origen"
        Public Const Proceso As String = "Proceso"

    End Class

    Public Property Id As Integer
    Public Property RangoBusqueda As String
    Public Property FechaBusqueda As Date
    Public Property Origen As String
    Public Property Proceso As String
    ''' <summary>
    ''' Detalle has no FieldNames entry and stays Nothing until a list is assigned.
    ''' </summary>
    Public Property Detalle As List(Of CLS_ReporteConteoDET_Info)
End Class
End Namespace
