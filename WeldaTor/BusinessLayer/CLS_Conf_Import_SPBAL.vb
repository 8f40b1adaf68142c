Imports WeldaTor.EntityObjects

Namespace BusinessLayer
    ''' <summary>The ERP connection settings (book Conf_Import_SP) over DataLayer.CLS_gConf_Import_SPDAL.</summary>
    Public Class CLS_Conf_Import_SPBAL
        Private ReadOnly DAL As New DataLayer.CLS_gConf_Import_SPDAL

        ''' <summary>Inserts a new connection (Id 0) or updates the row NUM_DOC = Id; returns the new Id or the rows changed.</summary>
        Public Function Save(ByVal Info As CLS_Conf_Import_SPInfo) As Integer
            If Info.Id = 0 Then Return DAL.Insert(Info)
            Return DAL.Update(Info)
        End Function

        Public Function GetEntityObjectList(ByVal MultiEmpresa As Integer) As DataTable
            Return DAL.GetEntityObjectList(MultiEmpresa)
        End Function

        ''' <summary>Soft delete: the row's NUM_DOC is negated.</summary>
        Public Function Delete(ByVal Id As Integer) As Integer
            Return DAL.Delete(Id)
        End Function

        Public Function DeleteTableTemp(ByVal TablaActiva As String) As Integer
            Return DAL.DeleteTableTemp(TablaActiva)
        End Function

        ''' <summary>Per day from FhaInicial to FhaFinal (yyyyMMdd): gMaestra count against the ERP's daily count.</summary>
        Public Function GetNewgmCant_v2(ByVal FhaInicial As String, ByVal FhaFinal As String) As DataTable
            Return CType(DAL.GetNewgmCant_v2(FhaInicial, FhaFinal), DataTable)
        End Function

        ''' <summary>The same days split into customers and suppliers.</summary>
        Public Function GetNewgmCantDET(ByVal FhaInicial As String, ByVal FhaFinal As String) As DataTable
            Return CType(DAL.GetNewgmCantDET(FhaInicial, FhaFinal), DataTable)
        End Function
    End Class
End Namespace
