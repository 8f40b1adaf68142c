' Stand-in for the maker's Guardata satellite core (LORVAVEX.MINETRA.Satelites.Guardata.Core).
Imports LORVAVEX.PROCNASA.DataAccess

Namespace LORVAVEX.MINETRA.Satelites.Guardata.Core.DataLayer
    ''' <summary>Base of the project's gMaestra data layer; works on the system database unless ConnectionString is set.</summary>
    Public Class CLS_gMaestraDAL
        Public Property ConnectionString As String = CoreFoundation.SystemDb.ConnectionString()
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.Satelites.Guardata.Core.EntityObjects
    Public Class CLS_gMaestraInfo
        ''' <summary>Origin of an invoice, spelled as the data stores it.</summary>
        Public Enum TipoComprobanteFenreVik
            PROVEEDOR
            ACREEDOR
            CLIENTE
        End Enum
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.Satelites.Guardata.Core.BusinessLayer
    ''' <summary>The ERP connection book (Conf_Import_SP) of the system database.</summary>
    Public Class CLS_Conf_Import_SPBAL
        ''' <summary>Soft-deletes the connection NUM_DOC = id (its NUM_DOC becomes negative); returns the rows changed.</summary>
        Public Function Delete(id As Integer) As Integer
            Dim cs = CoreFoundation.SystemDb.ConnectionString()
            Dim table = New CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA With {.ConnectionString = cs}.GetHeaderTableName("Conf_Import_SP")
            Return SqlHelper.ExecuteNonQuery($"UPDATE {CoreFoundation.SystemDb.Bracket(table)} SET NUM_DOC = NUM_DOC * -1 WHERE NUM_DOC = @ID", New Hashtable From {{"@ID", id}}, cs, 0)
        End Function
    End Class
End Namespace
