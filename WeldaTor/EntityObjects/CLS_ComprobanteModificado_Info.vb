' Carries one modified voucher record: its identifiers (UUID, Serie, Folio), issuer and receiver
' tax IDs and names, issue and stamp dates, total and status. FieldNames pairs each property with
' its source field name, and every constant except Id has the same text as its property.
Namespace EntityObjects
Public Class CLS_ComprobanteModificado_Info
    Public Class FieldNames
        ''' <summary>
        ''' Spelled NUM_DOC in upper case here, while the other entity classes use Num_Doc, so a
        ''' case-sensitive lookup must keep this exact spelling.
        ''' </summary>
        Public Const Id As String = "NUM_DOC"
        Public Const UUID As String = "UUID"
        Public Const Serie As String = "Serie"
        Public Const Folio As String = "Folio"
        Public Const Origen As String = "Origen"
        Public Const TipoComprobante As String = "TipoComprobante"
        Public Const FechaEmision As String = "FechaEmision"
        Public Const FechaTimbrado As String = "FechaTimbrado"
        Public Const RFCEmisor As String = "RFCEmisor"
        Public Const RazonSocialEmisor As String = "RazonSocialEmisor"
        Public Const RFCReceptor As String = "RFCReceptor"
        Public Const RazonSocialReceptor As String = "RazonSocialReceptor"
        Public Const Total As String = "Total"
        Public Const RFCEmpresa As String = "RFCEmpresa"
        Public Const Estatus As String = "Estatus"

    End Class

    Public Property Id As Integer
    Public Property UUID As String
    Public Property Serie As String
    Public Property Folio As String
    Public Property Origen As String
    Public Property TipoComprobante As String
    Public Property FechaEmision As Date
    Public Property FechaTimbrado As Date
    Public Property RFCEmisor As String
    Public Property RazonSocialEmisor As String
    Public Property RFCReceptor As String
    Public Property RazonSocialReceptor As String
    ''' <summary>
    ''' Decimal rather than Double, so the total keeps exact decimal amounts.
    ''' </summary>
    Public Property Total As Decimal
    Public Property RFCEmpresa As String
    Public Property Estatus As String
End Class
End Namespace
