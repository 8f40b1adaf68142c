' Stand-in for the maker's framework foundation (LORVAVEX.MINETRA.CoreFoundation): books, company, database connections, projects and licence service.
Imports System.IO
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer.ModEnums

Namespace LORVAVEX.MINETRA.CoreFoundation
    Friend Module SystemDb
        ''' <summary>The system (book) database of the current configuration, Nothing when none is read yet.</summary>
        Friend Function ConnectionString() As String
            Return If([GLOBAL].CONFIG Is Nothing, Nothing, [GLOBAL].CONFIG.SystemConnectionString)
        End Function
        Friend Function Bracket(name As String) As String
            Return "[" & name.Replace("]", "]]") & "]"
        End Function
    End Module
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer
    ''' <summary>One column and its value for a book insert or update.</summary>
    Public Class CLS_FieldValues
        Public Sub New(fieldName As String, value As Object, Optional type As FieldType = FieldType.ftText)
            Me.FieldName = fieldName
            Me.Value = value
            Me.Type = type
        End Sub
        Public Property FieldName As String
        Public Property Value As Object
        Public Property Type As FieldType
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBOOK.DataLayer
    Public Module ModEnums
        Public Enum FieldType
            ftText
            ftNumeric
        End Enum
    End Module

    ''' <summary>The book catalogue (dbBOOKS) of a database; the system database unless ConnectionString is set.</summary>
    Public Class CLS_MAESTRA
        Public Property ConnectionString As String = SystemDb.ConnectionString()

        ''' <summary>The header table of a book, "" when the book is not in the catalogue.</summary>
        Public Function GetHeaderTableName(bookName As String) As String
            Dim v = SqlHelper.ExecuteScalar("SELECT HEADER_TABLE FROM dbBOOKS WHERE BOOK_NAME = @BOOK", New Hashtable From {{"@BOOK", bookName}}, ConnectionString, 0)
            Return If(v Is Nothing OrElse IsDBNull(v), "", v.ToString())
        End Function

        ''' <summary>The id of the book kept in that header table, 0 when none.</summary>
        Public Function GetBookIdbyTableName(tableName As String) As Integer
            Dim v = SqlHelper.ExecuteScalar("SELECT ID_BOOK FROM dbBOOKS WHERE HEADER_TABLE = @TABLE", New Hashtable From {{"@TABLE", tableName}}, ConnectionString, 0)
            Return If(v Is Nothing OrElse IsDBNull(v), 0, CInt(v))
        End Function
    End Class

    ''' <summary>Row writes into a book's header table; every value travels as a SQL parameter.</summary>
    Public Module Functions
        Private Function Parameters(fields As List(Of CLS_FieldValues), ByRef columns As List(Of String)) As Hashtable
            Dim h As New Hashtable
            columns = New List(Of String)
            For i = 0 To fields.Count - 1
                Dim f = fields(i)
                columns.Add(Bracket(f.FieldName))
                h("@P" & i) = If(f.Type = FieldType.ftNumeric, f.Value, If(f.Value, "").ToString())
            Next
            Return h
        End Function

        Private Function HeaderTable(bookName As String, connStr As String) As String
            Dim t = New CLS_MAESTRA With {.ConnectionString = connStr}.GetHeaderTableName(bookName)
            If t = "" Then Throw New Exception($"El libro [{bookName}] no existe")
            Return Bracket(t)
        End Function

        ''' <summary>
        ''' Inserts a row with the book's next folio (dbCONF_BLOQ.FOL_ACT + 1, stored back) as NUM_DOC
        ''' and returns it. A book without a folio row gets one starting at its highest NUM_DOC.
        ''' </summary>
        Public Function InsertinBook(bookName As String, fields As List(Of CLS_FieldValues), transaction As SqlClient.SqlTransaction, connStr As String) As Integer
            Dim table = HeaderTable(bookName, connStr)
            Dim book As New Hashtable From {{"@BOOK", bookName}}
            If SqlHelper.ExecuteScalar("SELECT FOL_ACT FROM dbCONF_BLOQ WHERE DES_BLOQ = @BOOK AND ESTATUS = 'A'", book, connStr, 0) Is Nothing Then
                SqlHelper.ExecuteNonQuery($"INSERT INTO dbCONF_BLOQ (DES_BLOQ, FOL_ACT, ESTATUS) SELECT @BOOK, ISNULL(MAX(NUM_DOC), 0), 'A' FROM {table}", book, connStr, 0)
            End If
            Dim folio = CInt(SqlHelper.ExecuteScalar("UPDATE dbCONF_BLOQ SET FOL_ACT = FOL_ACT + 1 WHERE DES_BLOQ = @BOOK AND ESTATUS = 'A'; SELECT FOL_ACT FROM dbCONF_BLOQ WHERE DES_BLOQ = @BOOK AND ESTATUS = 'A'", book, connStr, 0))
            Dim columns As List(Of String) = Nothing
            Dim h = Parameters(fields, columns)
            h("@NUM_DOC") = folio
            Dim names = String.Join(", ", columns)
            Dim values = String.Join(", ", Enumerable.Range(0, columns.Count).Select(Function(i) "@P" & i))
            SqlHelper.ExecuteNonQuery($"INSERT INTO {table} (NUM_DOC{If(names = "", "", ", " & names)}) VALUES (@NUM_DOC{If(values = "", "", ", " & values)})", h, connStr, 0)
            Return folio
        End Function

        ''' <summary>Sets the given columns of the row NUM_DOC = id and returns the rows changed.</summary>
        Public Function UpdateinBook(bookName As String, fields As List(Of CLS_FieldValues), transaction As SqlClient.SqlTransaction, id As Integer, connStr As String) As Integer
            Dim table = HeaderTable(bookName, connStr)
            Dim columns As List(Of String) = Nothing
            Dim h = Parameters(fields, columns)
            h("@NUM_DOC") = id
            Dim sets = String.Join(", ", columns.Select(Function(c, i) $"{c} = @P{i}"))
            Return SqlHelper.ExecuteNonQuery($"UPDATE {table} SET {sets} WHERE NUM_DOC = @NUM_DOC", h, connStr, 0)
        End Function
    End Module
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects
    Public Class CLS_BookInfo
        Public Property Id As Integer
        Public Property HeaderTableName As String
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer
    Public Class CLS_Book
        Public Property ConnectionString As String = SystemDb.ConnectionString()

        ''' <summary>The catalogue entry of a book, Nothing when it is not there.</summary>
        Public Function GetBook(bookName As String) As EntityObjects.CLS_BookInfo
            Dim dt = SqlHelper.ExecuteDatatable("SELECT ID_BOOK, HEADER_TABLE FROM dbBOOKS WHERE BOOK_NAME = @BOOK", New Hashtable From {{"@BOOK", bookName}}, ConnectionString, 0)
            If dt.Rows.Count = 0 Then Return Nothing
            Return New EntityObjects.CLS_BookInfo With {.Id = CInt(dt.Rows(0)("ID_BOOK")), .HeaderTableName = dt.Rows(0)("HEADER_TABLE").ToString()}
        End Function
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.DefaultBooks
    Public Class CLS_CompaniaInfo
        Public Property Rfc As String
        Public Property RazonSocial As String
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer.DefaultBooks
    ''' <summary>The company of a database (dbCOMPANIA); the system database unless ConnectionString is set.</summary>
    Public Class CLS_CompaniaBAL
        Public Property ConnectionString As String = SystemDb.ConnectionString()

        Public Function GetCompaniaInfo() As EntityObjects.DefaultBooks.CLS_CompaniaInfo
            Dim dt = SqlHelper.ExecuteDatatable("SELECT RFC, RAZON_SOCIAL FROM dbCOMPANIA", ConnectionString)
            If dt.Rows.Count = 0 Then Return Nothing
            Return New EntityObjects.DefaultBooks.CLS_CompaniaInfo With {.Rfc = dt.Rows(0)("RFC").ToString(), .RazonSocial = dt.Rows(0)("RAZON_SOCIAL").ToString()}
        End Function
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBOOK.EntityObjects.InternalBooks
    Public Class CLS_DatabaseConnectionInfo
        Public Property Server As String
        Public Property Database As String
        Public Property UserName As String
        Public Property Password As String
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.eBOOK.BusinessLayer.InternalBooks
    Public Class CLS_DatabaseConnection
        Public Property ConnectionString As String

        ''' <summary>A SQL Server connection string for that server, database and login (integrated security without a user).</summary>
        Public Function GetConnectionString(info As EntityObjects.InternalBooks.CLS_DatabaseConnectionInfo) As String
            If String.IsNullOrEmpty(info.UserName) Then Return $"Persist Security Info=False; Integrated Security=True; Initial Catalog={info.Database}; Server={info.Server}"
            Return $"server={info.Server};uid={info.UserName};pwd={info.Password};database={info.Database}"
        End Function
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
    Public Class CLS_ProjectInfo
        Public Property Id As Integer
        Public Property ConfigurationName As String
        Public Property EbookServer As String
        Public Property EbookDatabase As String
        Public Property EbookUser As String
        Public Property EbookPassword As String
        Public Property PasswordServer As String
        Public Property PasswordDatabase As String
        Public Property PasswordUser As String
        Public Property PasswordPassword As String
        Public Property EstuderDatabase As String
        Public Property IdSerial As Integer
        Public Property LicenseObjectId As String
        Public Property LicenseSerial As String
        Public ReadOnly Property ProjectName As String
            Get
                Return ConfigurationName
            End Get
        End Property
    End Class

    Public Class CLS_LicenseInfo
        Public Property SerialKey As String
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.CHK_NET.BusinessLayer
    ''' <summary>
    ''' Projects of this installation: Projects.sys in the program's folder, a "[id]" line opening
    ''' each project followed by Property=Value lines ('#' starts a comment line).
    ''' </summary>
    Public Class CLS_Project
        Public Function GetProjectFromSys(id As Integer) As EntityObjects.CLS_ProjectInfo
            Dim file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Projects.sys")
            If Not IO.File.Exists(file) Then Return Nothing
            Dim p As EntityObjects.CLS_ProjectInfo = Nothing
            For Each raw In IO.File.ReadAllLines(file)
                Dim line = raw.Trim()
                If line.StartsWith("[") Then
                    If p IsNot Nothing Then Exit For
                    If line = $"[{id}]" Then p = New EntityObjects.CLS_ProjectInfo With {.Id = id}
                ElseIf p IsNot Nothing AndAlso line.Contains("=") AndAlso Not line.StartsWith("#") Then
                    Dim i = line.IndexOf("="c)
                    Dim prop = GetType(EntityObjects.CLS_ProjectInfo).GetProperty(line.Substring(0, i).Trim(), Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
                    If prop Is Nothing OrElse Not prop.CanWrite Then Throw New InvalidDataException($"{file}: clave desconocida '{line.Substring(0, i).Trim()}'")
                    prop.SetValue(p, Convert.ChangeType(line.Substring(i + 1).Trim(), prop.PropertyType))
                End If
            Next
            Return p
        End Function
    End Class

    ''' <summary>Licence server stand-in: there is no licence server here, so every request is refused.</summary>
    Public Class CLS_LicenseServiceProxy
        Public Function LicenseServiceActive() As Boolean
            Return False
        End Function
        Public Function GetLicense(key As String) As EntityObjects.CLS_LicenseInfo
            Return Nothing
        End Function
        Public Function ValidateLicense(info As EntityObjects.CLS_LicenseInfo) As Boolean
            Return False
        End Function
        Public Function GetProjects(serialKey As String) As List(Of EntityObjects.CLS_ProjectInfo)
            Return New List(Of EntityObjects.CLS_ProjectInfo)
        End Function
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.CoreFoundation.MinetraLicenseService
    Public Class AuthSoapHd
        Public Property UserName As String
        Public Property Password As String
    End Class

    Public Class CLS_ProjectInfo
        Public Property Id As Integer
        Public Property ConfigurationName As String
        Public Property EbookServer As String
        Public Property EbookDatabase As String
        Public Property EbookUser As String
        Public Property EbookPassword As String
        Public Property PasswordServer As String
        Public Property PasswordDatabase As String
        Public Property PasswordUser As String
        Public Property PasswordPassword As String
        Public Property EstuderDatabsase As String
        Public Property LicenseObjectId As String
    End Class

    ''' <summary>Licence web service stand-in: no licence server is reachable, so it knows no project.</summary>
    Public Class Service
        Implements IDisposable
        Public Property AuthSoapHdValue As AuthSoapHd
        Public Function GetProject(id As Integer) As CLS_ProjectInfo
            Return Nothing
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
