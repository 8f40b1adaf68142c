' Holds one import configuration row: connection settings (server, user, password, database,
' service name, port, protocol) plus the names of a package, function and procedure, with the same
' three repeated for the CSP and DSP variants. FieldNames maps each property to its source field
' name, so readers and writers share one spelling.
Namespace EntityObjects
Public Class CLS_Conf_Import_SPInfo
    Public Class FieldNames
        Public Const Id As String = "Num_Doc"
        Public Const Servidor As String = "Servidor"
        Public Const USR As String = "USR"
        Public Const Password As String = "Password"
        Public Const DataBase As String = "DataBase"
        Public Const Service_Name As String = "Service_Name"
        Public Const Puerto As String = "Puerto"
        Public Const Protocolo As String = "Protocolo"
        Public Const Origen As String = "Origen"
        Public Const Paquete As String = "Paquete"
        Public Const Funcion As String = "Funcion"
        Public Const Procedimiento As String = "Procedimiento"
        Public Const MultiEmpresa As String = "MultiEmpresa"
        ''' <summary>
        ''' The constant is named NomProyecto but its value is NombreProyecto, so here the property
        ''' name and the field name differ.
        ''' </summary>
        Public Const NomProyecto As String = "NombreProyecto"
        Public Const Id_Proyecto As String = "Id_Proyecto"
        Public Const LicenciaM As String = "LicenciaM"
        Public Const TipoAccion As String = "TipoAccion"
        Public Const TablaCancelaciones As String = "TablaCancelaciones"
        Public Const PaqueteCSP As String = "PaqueteCSP"
        Public Const FuncionCSP As String = "FuncionCSP"
        Public Const ProcedimientoCSP As String = "ProcedimientoCSP"
        Public Const PaqueteDSP As String = "PaqueteDSP"
        Public Const FuncionDSP As String = "FuncionDSP"
        Public Const ProcedimientoDSP As String = "ProcedimientoDSP"

    End Class

    Public Property Id As Integer
    Public Property Servidor As String
    Public Property USR As String
    Public Property Password As String
    Public Property DataBase As String
    Public Property Service_Name As String
    ''' <summary>
    ''' Puerto is kept as a String, so code that needs a numeric port must parse it.
    ''' </summary>
    Public Property Puerto As String
    Public Property Protocolo As String
    Public Property Origen As String
    Public Property Paquete As String
    Public Property Funcion As String
    Public Property Procedimiento As String
    ''' <summary>
    ''' MultiEmpresa, Id_Proyecto and TipoAccion are the only settings besides Id that are not
    ''' Strings, so reading them from a field needs a conversion to Boolean or Integer.
    ''' </summary>
    Public Property MultiEmpresa As Boolean
    Public Property NomProyecto As String
    Public Property Id_Proyecto As Integer
    Public Property LicenciaM As String
    Public Property TipoAccion As Integer
    Public Property TablaCancelaciones As String
    ''' <summary>
    ''' These three mirror Paquete, Funcion and Procedimiento for the CSP variant, and the three
    ''' after them do the same for DSP.
    ''' </summary>
    Public Property PaqueteCSP As String
    Public Property FuncionCSP As String
    Public Property ProcedimientoCSP As String
    Public Property PaqueteDSP As String
    Public Property FuncionDSP As String
    Public Property ProcedimientoDSP As String

End Class
End Namespace
