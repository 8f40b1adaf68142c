' Stand-in for DevExpress.Utils and DevExpress.Data: enums, appearance settings and image collections.
Imports System.ComponentModel

Namespace DevExpress.Data
    Public Enum ColumnSortOrder
        None
        Ascending
        Descending
    End Enum
End Namespace

Namespace DevExpress.Utils
    Public Enum DefaultBoolean
        [True]
        [False]
        [Default]
    End Enum

    Public Enum FormatType
        None
        Numeric
        DateTime
        Custom
    End Enum

    Public Enum HorzAlignment
        [Default]
        Near
        Center
        Far
    End Enum

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
    End Class

    ' Appearance settings are kept as given (designer-only).
    Public Class AppearanceObject
        ''' <summary>
        ''' Setting Font, ForeColor or BackColor here leaves the matching Options flag as it was,
        ''' unlike DevExpress, where assigning one of these appearance values also sets its Use
        ''' option to True.
        ''' </summary>
        Public Property Font As Font
        Public Property FontStyleDelta As FontStyle
        Public Property ForeColor As Color
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public ReadOnly Property Options As New AppearanceOptions
    End Class

    Public Class FormatInfo
        Public Property FormatType As FormatType
        Public Property FormatString As String = ""
    End Class

    ' Serialized image list as kept in a form's resources.
    <Serializable>
    Public Class ImageCollectionStreamer
        Public ReadOnly Property Images As New List(Of Image)
    End Class

    Public Class ImageCollection
        Inherits Component
        Implements ISupportInitialize

        Public Class ImageList
            Inherits List(Of Image)
            Public ReadOnly Property Keys As New List(Of String)
            Public Sub SetKeyName(index As Integer, name As String)
                While Keys.Count <= index : Keys.Add("") : End While
                Keys(index) = name
            End Sub
        End Class

        Private _stream As ImageCollectionStreamer
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public Property ImageSize As New Size(16, 16)
        Public ReadOnly Property Images As New ImageList
        Public Property ImageStream As ImageCollectionStreamer
            Get
                Return _stream
            End Get
            Set(value As ImageCollectionStreamer)
                _stream = value
                Images.Clear()
                If value IsNot Nothing Then Images.AddRange(value.Images)
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
