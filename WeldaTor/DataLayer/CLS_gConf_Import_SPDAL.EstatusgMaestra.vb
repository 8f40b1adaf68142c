Imports LORVAVEX
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums
Imports WeldaTor.EntityObjects
Imports WeldaTor.BusinessLayer
Imports System.Text
Imports Oracle.ManagedDataAccess.Client
Imports System.Windows.Forms
Imports System.Data.SqlClient


Namespace DataLayer
Partial Public Class CLS_gConf_Import_SPDAL
    ''' <summary>
    ''' Brackets a table name and doubles any closing bracket. "a]b" becomes "[a]]b]".
    ''' </summary>
    Private Shared Function SqlIdentifier(ByVal Value As String) As String
        Return "[" & Replace(Value, "]", "]]") & "]"
    End Function
    ''' <summary>
    ''' Marks archive rows as cancelled (EstatusSAT and CANCELADO set to 1, change dates and user
    ''' stamped) when their UUID appears in TablaActiva.FACT_UUID. Rows already cancelled are
    ''' matched again, and their dates are overwritten.
    ''' This first sets EstatusSAT = 1 on every store row whose UUID appears in
    ''' TablaActiva.FACT_UUID, stamping GETDATE() and the user 'NASA'. It then reports one row
    ''' per FACT_UUID and matching store row, so a UUID stored twice gives two rows. The RIGHT
    ''' JOIN keeps UUIDs that have no store row, with NULL store columns and the message "No se
    ''' encontró en Guardata".
    ''' </summary>
    Public Function SetEstatusgMaestra(ByVal TablaActiva As String, ByVal ConnString As String) As DataTable
        Try
            Dim objMaestraDAL As New LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.CLS_MAESTRA With {.ConnectionString = ConnString}
            Dim BookName As String = "gMaestra"
            Dim HeaderTableName As String = objMaestraDAL.GetHeaderTableName(BookName)
            Dim sb As New System.Text.StringBuilder
            Dim sb1 As New System.Text.StringBuilder
            sb.AppendLine("UPDATE GM")
            sb.AppendLine("SET")
            sb.AppendLine("GM.EstatusSAT = 1,")
            sb.AppendLine("GM.CANCELADO = 1,")
            sb.AppendLine("GM.FechaCambioEstatus = GETDATE(),")
            sb.AppendLine("GM.ULTIMOUSR = 'NASA',")
            sb.AppendLine("GM.FHA_CAMBIO = GETDATE()")
            sb.AppendLine("FROM")
            sb.AppendLine(String.Format("{0} TMP", SqlIdentifier(TablaActiva)))
            sb.AppendLine("INNER JOIN")
            sb.AppendLine(String.Format("{0} GM", HeaderTableName))
            sb.AppendLine("ON GM.UUID = TMP.FACT_UUID")
            ' The update must run before the report query, so the report shows the new status
            ' values. The two statements are separate calls and do not share a transaction.
            PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(sb.ToString(), ConnString)
            ' The RIGHT JOIN keeps every UUID from TablaActiva. A UUID with no archive row gets
            ' NULL archive columns and the "not found" message. "Registro actualizado" only means
            ' a match was found.
            sb1.AppendLine("Select TMP.FACT_UUID as UUID, GM.RFCEmisor, GM.RazonSocialEmisor, GM.RFCReceptor, GM.RazonSocialReceptor, GM.FechaFacturacion, GM.FechaTimbrado, GM.Total, GM.TipoComprobante,GM.ESTATUSSAT,GM.CANCELADO, CASE WHEN GM.UUID IS NULL THEN 'No se encontró en Guardata' ELSE 'Registro actualizado' END As Mensaje ")
            sb1.AppendLine(String.Format("From {0} GM", HeaderTableName))
            sb1.AppendLine("RIGHT JOIN")
            sb1.AppendLine(String.Format("{0} TMP", SqlIdentifier(TablaActiva)))
            sb1.AppendLine("On GM.UUID = TMP.FACT_UUID;")
            Dim dt As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sb1.ToString(), ConnString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Dim msg As String = String.Format("CLS_Conf_Import_SPDAL.SetEstatusgMaestra: {0}", ex.Message)
            Console.WriteLine(msg)
            Throw New Exception(msg)
        End Try
    End Function
End Class
End Namespace
