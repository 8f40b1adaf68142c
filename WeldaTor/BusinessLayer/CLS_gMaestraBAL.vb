Namespace BusinessLayer
    ''' <summary>Business side of the gMaestra import: hands the calls to DataLayer.CLS_gMaestraDAL on ConnectionString.</summary>
    Public Class CLS_gMaestraBAL
        Public Property ConnectionString As String

        Private Function DAL() As DataLayer.CLS_gMaestraDAL
            Return New DataLayer.CLS_gMaestraDAL With {.ConnectionString = ConnectionString}
        End Function

        ''' <summary>Imports the ERP invoices of one configured origin; "" on success, the error text otherwise.</summary>
        Public Function ImportarFenreVikGuardata(ByVal FHAINI As Integer, ByVal FHAFIN As Integer, ByVal m_Servidor As String, ByVal m_protocolo As String, ByVal m_puerto As String,
                                                 ByVal m_Service_Name As String, ByVal m_database As String, ByVal m_usuario As String, ByVal m_password As String, ByVal Origen As String,
                                                 ByVal PaqueteOracle As String, ByVal FuncionProveedores As String, ByVal Procedimiento As String, ByVal MultiEmpresa As Integer,
                                                 ByVal LicenciaM As String, ByVal Id_proyecto As Integer, ByVal ConexionStringNuevo As String, ByVal TablaActiva As String, ByVal RFC_Empresa As String) As String
            Return DAL().ImportarFenreVikGuardata(FHAINI, FHAFIN, m_Servidor, m_protocolo, m_puerto, m_Service_Name, m_database, m_usuario, m_password, Origen,
                                                  PaqueteOracle, FuncionProveedores, Procedimiento, MultiEmpresa, LicenciaM, Id_proyecto, ConexionStringNuevo, TablaActiva, RFC_Empresa)
        End Function

        ''' <summary>The per-document result of an import (one row per UUID with its Accion), read while TablaActiva still exists.</summary>
        Public Function GetResultados(ByVal MaestraTable As String, ByVal Origen As String, ByVal RFC_Empresa As String, ByVal TablaActiva As String, ByVal ConexionNueva As String) As DataTable
            Return DAL().GetResultados(MaestraTable, Origen, RFC_Empresa, TablaActiva, ConexionNueva)
        End Function
    End Class
End Namespace
