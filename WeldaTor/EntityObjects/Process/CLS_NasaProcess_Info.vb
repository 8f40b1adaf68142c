' Holds one process record as plain properties, with a nested class of string constants naming the
' column that pairs with each property, so code can refer to a column by a constant rather than a
' literal.
Namespace EntityObjects.Process
Public Class CLS_NasaProcess_Info

    Public Property Id As Integer
    Public Property PROCESSID As String
    Public Property [MODULE] As String
    Public Property NAME As String
    Public Property DESCRIPTION As String
    Public Property ISAUTO As Boolean
    Public Property SERVER0 As Boolean
    Public Property FORM As Boolean
    ''' <summary>
    ''' SERVER0IP and SERVER0PORT have no matching constant in FieldNames.
    ''' </summary>
    Public Property SERVER0IP As String
    Public Property SERVER0PORT As Integer


    Class FieldNames
        ''' <summary>
        ''' Id is the only property whose column name differs from its own name; it pairs with
        ''' NUM_DOC.
        ''' </summary>
        Public Const Id As String = "NUM_DOC"
        Public Const PROCESSID As String = "PROCESSID"
        Public Const [MODULE] As String = "MODULE"
        Public Const NAME As String = "NAME"
        Public Const DESCRIPTION As String = "DESCRIPTION"
        Public Const ISAUTO As String = "ISAUTO"
        Public Const SERVER0 As String = "SERVER0"
        Public Const FORM As String = "FORM"
    End Class

End Class
End Namespace
