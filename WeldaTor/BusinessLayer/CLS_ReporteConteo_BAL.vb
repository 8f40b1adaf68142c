Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer

Namespace BusinessLayer
    ''' <summary>The saved count history: headers (book ReporteConteo) and their days (book ReporteConteoDET).</summary>
    Public Class CLS_ReporteConteo_BAL
        Private Shared Function Table(ByVal book As String) As String
            Return New CLS_MAESTRA With {.ConnectionString = LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString}.GetHeaderTableName(book)
        End Function

        ''' <summary>The live headers, newest first: NUM_DOC, USUARIO, FechaBusqueda, RangoBusqueda, Origen, Proceso.</summary>
        Public Function GetEntityObject() As DataTable
            Return SqlHelper.ExecuteDatatable(String.Format("SELECT NUM_DOC, USUARIO, FechaBusqueda, RangoBusqueda, Origen, Proceso FROM [{0}] WHERE NUM_DOC > 0 ORDER BY NUM_DOC DESC", Table("ReporteConteo")),
                                              LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString)
        End Function

        ''' <summary>The days of header Id: FechaGM, CANTIDADERP, CantidadGM, ESTATUS, Mes.</summary>
        Public Function GetEntityObjectDet(ByVal Id As Integer) As DataTable
            Return SqlHelper.ExecuteDatatable(String.Format("SELECT FechaGM, CANTIDADERP, CantidadGM, ESTATUS, Mes FROM [{0}] WHERE ID_REPORTE = @ID AND NUM_DOC > 0 ORDER BY FechaGM", Table("ReporteConteoDET")),
                                              New Hashtable From {{"@ID", Id}}, LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString, 0)
        End Function
    End Class
End Namespace
