Imports WeldaTor.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer

Namespace BusinessLayer
    ''' <summary>The ERP's daily invoice counts (book COMPROBANTE_DIARIO) on the system connection.</summary>
    Public Class CLS_COMPROBANTE_DIARIO_BAL
        Public Const BookName As String = "COMPROBANTE_DIARIO"

        ''' <summary>
        ''' Keeps one live row per CLAVE (origin initial and day): the row with that CLAVE takes the new
        ''' count, or a new row is inserted. Returns the row's NUM_DOC.
        ''' </summary>
        Public Function Save(ByVal Info As CLS_COMPROBANTE_DIARIO_Info) As Integer
            Dim cs As String = LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString
            Dim table As String = New CLS_MAESTRA With {.ConnectionString = cs}.GetHeaderTableName(BookName)
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(String.Format("SELECT NUM_DOC FROM [{0}] WHERE CLAVE = @CLAVE AND NUM_DOC > 0", table),
                                                             New Hashtable From {{"@CLAVE", Info.CLAVE}}, cs, 0)
            Dim fields As New List(Of CLS_FieldValues) From {
                New CLS_FieldValues(CLS_COMPROBANTE_DIARIO_Info.FieldNames.FECHA, Info.FECHA),
                New CLS_FieldValues(CLS_COMPROBANTE_DIARIO_Info.FieldNames.CANTIDAD, Info.CANTIDAD, ModEnums.FieldType.ftNumeric),
                New CLS_FieldValues(CLS_COMPROBANTE_DIARIO_Info.FieldNames.ORIGEN, Info.ORIGEN),
                New CLS_FieldValues(CLS_COMPROBANTE_DIARIO_Info.FieldNames.CLAVE, Info.CLAVE)}
            If dt.Rows.Count = 0 Then Return Functions.InsertinBook(BookName, fields, Nothing, cs)
            Functions.UpdateinBook(BookName, fields, Nothing, CInt(dt.Rows(0)(0)), cs)
            Return CInt(dt.Rows(0)(0))
        End Function
    End Class
End Namespace
