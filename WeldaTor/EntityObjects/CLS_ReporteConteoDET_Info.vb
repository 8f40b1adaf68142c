' Holds one detail row of a count report: the GM date and its month, the ERP and GM quantities,
' and a Boolean status flag.
Namespace EntityObjects
Public Class CLS_ReporteConteoDET_Info
    Public Class FieldNames
        Public Const Id As String = "Num_Doc"
        Public Const FechaGM As String = "FechaGM"
        ''' <summary>
        ''' These field values are in upper case (CANTIDADERP, ESTATUS) while their properties are
        ''' in mixed case.
        ''' </summary>
        Public Const CantidadERP As String = "CANTIDADERP"
        Public Const CantidadGM As String = "CantidadGM"
        Public Const Estatus As String = "ESTATUS"
        Public Const Mes As String = "Mes"
    End Class

    Public Property Id As Integer
    Public Property FechaGM As Date
    Public Property CantidadERP As Double
    Public Property CantidadGM As Double
    Public Property Estatus As Boolean
    Public Property Mes As String
End Class
End Namespace
