' Holds one daily voucher record as plain properties, with FieldNames giving the source field name
' for each property so code can use a constant instead of a literal.
Namespace EntityObjects
Public Class CLS_COMPROBANTE_DIARIO_Info
    Public Class FieldNames
        ''' <summary>
        ''' The Id property reads from the field Num_Doc, not from a field named Id.
        ''' </summary>
        Public Const Id As String = "Num_Doc"
        Public Const FECHA As String = "FECHA"
        Public Const CANTIDAD As String = "CANTIDAD"
        Public Const ORIGEN As String = "ORIGEN"
        Public Const CLAVE As String = "CLAVE"
    End Class
    Public Property Id As Integer
    Public Property FECHA As String
    Public Property CANTIDAD As Double
    Public Property ORIGEN As String
    Public Property CLAVE As String
End Class
End Namespace
