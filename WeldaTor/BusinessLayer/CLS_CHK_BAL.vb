Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer

Namespace BusinessLayer
    ''' <summary>
    ''' Checks the module's own books on the system database: each is registered in dbBOOKS, its header
    ''' table created, its missing columns added, and COMPROBANTE_DIARIO given its dbCONF_BLOQ folio row.
    ''' </summary>
    Public Class CLS_CHK_BAL
        Public m_AssemblyName As String
        Public m_AssemblyDescription As String
        ''' <summary>
        ''' Added text columns are NOT NULL with default '', so existing rows get '' when ALTER
        ''' TABLE adds them.
        ''' </summary>
        Private Const Texto As String = "NVARCHAR(200) NOT NULL DEFAULT ''"
        ''' <summary>
        ''' Every book's table is keyed on NUM_DOC. This is the first definition in each column
        ''' list.
        ''' </summary>
        Private Const Llave As String = "NUM_DOC INT NOT NULL PRIMARY KEY"

        ''' <summary>Book name and column definitions (the entities' FieldNames plus the columns the queries read).</summary>
        Private Shared ReadOnly Books As New Dictionary(Of String, String()) From {
            {"Conf_Import_SP", {Llave, "Servidor " & Texto, "USR " & Texto, "Password " & Texto, "[DataBase] " & Texto, "Service_Name " & Texto, "Puerto " & Texto,
                                "Protocolo " & Texto, "Origen " & Texto, "Paquete " & Texto, "Funcion " & Texto, "Procedimiento " & Texto, "MultiEmpresa BIT NULL",
                                "NombreProyecto " & Texto, "Id_Proyecto INT NULL", "LicenciaM NVARCHAR(19) NOT NULL DEFAULT ''", "TipoAccion INT NULL", "TablaCancelaciones " & Texto,
                                "PaqueteCSP " & Texto, "FuncionCSP " & Texto, "ProcedimientoCSP " & Texto, "PaqueteDSP " & Texto, "FuncionDSP " & Texto, "ProcedimientoDSP " & Texto}},
            {"COMPROBANTE_DIARIO", {Llave, "FECHA DATETIME NULL", "CANTIDAD FLOAT NULL", "ORIGEN NVARCHAR(50) NULL", "CLAVE NVARCHAR(50) NULL", "FECHAERP DATETIME NULL", "CANTIDADERP INT NULL"}},
            {"ReporteConteo", {Llave, "USUARIO NVARCHAR(50) NULL", "FechaBusqueda DATETIME NULL", "RangoBusqueda NVARCHAR(100) NULL", "Origen NVARCHAR(50) NULL", "Proceso NVARCHAR(100) NULL"}},
            {"ReporteConteoDET", {Llave, "ID_REPORTE INT NULL", "FechaGM DATETIME NULL", "CANTIDADERP FLOAT NULL", "CantidadGM FLOAT NULL", "ESTATUS BIT NULL", "Mes NVARCHAR(20) NULL"}}}

        ''' <summary>One row per checked book: Book and Estatus (Sin cambios, Creado or Actualizado).</summary>
        Public ReadOnly Property ProgressTable As New DataTable("Progress")

        ''' <summary>
        ''' The Progress table gets its two columns here. Each call to ExecuteAssemblyBookStructure
        ''' adds one row per book.
        ''' </summary>
        Public Sub New()
            ProgressTable.Columns.Add("Book")
            ProgressTable.Columns.Add("Estatus")
        End Sub

        ''' <summary>Returns how many books were created or changed (0 when all were already in place).</summary>
        Public Function ExecuteAssemblyBookStructure() As Integer
            ' All checks and changes use the system connection.
            Dim cs As String = LORVAVEX.PROCNASA.[GLOBAL].CONFIG.SystemConnectionString
            Dim changed As Integer = 0
            For Each book In Books
                Dim estatus As String = "Sin cambios"
                ' @TABLE is the header table name used when the book has to be registered, for
                ' example H_ReporteConteo.
                Dim h As New Hashtable From {{"@BOOK", book.Key}, {"@TABLE", "H_" & book.Key}}
                ' An empty name means dbBOOKS has no row for the book. The insert then gives it
                ' the next ID, MAX+1, which is 1 when dbBOOKS is empty.
                Dim table As String = New CLS_MAESTRA With {.ConnectionString = cs}.GetHeaderTableName(book.Key)
                If table = "" Then
                    SqlHelper.ExecuteNonQuery("INSERT INTO dbBOOKS (ID_BOOK, BOOK_NAME, HEADER_TABLE) SELECT ISNULL(MAX(ID_BOOK), 0) + 1, @BOOK, @TABLE FROM dbBOOKS", h, cs, 0)
                    table = "H_" & book.Key
                    estatus = "Actualizado"
                End If
                ' A missing table makes OBJECT_ID return NULL, which arrives as DBNull. Quotes are
                ' doubled because the name sits inside an N'' literal.
                If IsDBNull(SqlHelper.ExecuteScalar(String.Format("SELECT OBJECT_ID(N'dbo.[{0}]', N'U')", table.Replace("'", "''")), cs)) Then
                    ' A new table is created with every column of the book at once.
                    SqlHelper.ExecuteNonQuery(String.Format("CREATE TABLE [{0}] ({1})", table, String.Join(", ", book.Value)), cs)
                    estatus = "Creado"
                Else
                    ' WHERE 1 = 0 returns only the column schema, with no rows.
                    Dim have As DataColumnCollection = SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM [{0}] WHERE 1 = 0", table), cs).Columns
                    ' The column name is the first word with its brackets removed, so "[DataBase]
                    ' NVARCHAR…" is matched as DataBase.
                    For Each column In book.Value.Where(Function(c) Not have.Contains(c.Split(" "c)(0).Trim("["c, "]"c)))
                        ' Missing columns are added one at a time. Existing columns are never
                        ' changed or dropped.
                        SqlHelper.ExecuteNonQuery(String.Format("ALTER TABLE [{0}] ADD {1}", table, column), cs)
                        estatus = "Actualizado"
                    Next
                End If
                ' Only COMPROBANTE_DIARIO needs an active dbCONF_BLOQ row. ExecuteScalar gives
                ' Nothing when there is none.
                If book.Key = "COMPROBANTE_DIARIO" AndAlso SqlHelper.ExecuteScalar("SELECT FOL_ACT FROM dbCONF_BLOQ WHERE DES_BLOQ = @BOOK AND ESTATUS = 'A'", h, cs, 0) Is Nothing Then
                    ' The folio starts at the table's current highest NUM_DOC, or 0 when the table
                    ' is empty.
                    SqlHelper.ExecuteNonQuery(String.Format("INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, ESTATUS) SELECT @BOOK, ISNULL(MAX(NUM_DOC), 0), 'A' FROM [{0}]", table), h, cs, 0)
                    ' A status of Creado is not overwritten by the folio step.
                    If estatus = "Sin cambios" Then estatus = "Actualizado"
                End If
                ' The return value counts books, not columns, so several added columns still count
                ' as one change.
                If estatus <> "Sin cambios" Then changed += 1
                ProgressTable.Rows.Add(book.Key, estatus)
            Next
            Return changed
        End Function
    End Class
End Namespace
