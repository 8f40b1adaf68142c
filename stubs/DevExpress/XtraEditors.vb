' Stand-in for DevExpress.XtraEditors (and its Controls, Mask and Repository namespaces): editors on Windows Forms controls.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors.Controls
    Public Enum ButtonPredefines
        Combo
        Close
        Ellipsis
        Glyph
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
        HideTextEditor
    End Enum

    Public Enum CheckStyles
        Standard
        Radio
        Style16
    End Enum

    Public Class EditorButton
        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
        Public ReadOnly Property Kind As ButtonPredefines
    End Class

    Public Class LookUpColumnInfo
        Public Sub New(fieldName As String, caption As String, width As Integer, formatType As FormatType, formatString As String,
                       visible As Boolean, alignment As HorzAlignment, sortOrder As DevExpress.Data.ColumnSortOrder, allowSort As DefaultBoolean)
            ' Only the field name, caption, width and visibility are kept; the format type and
            ' string, alignment, sort order and sort permission are dropped, whereas DevExpress
            ' stores each of them on the column.
            Me.FieldName = fieldName : Me.Caption = caption : Me.Width = width : Me.Visible = visible
        End Sub
        Public Property FieldName As String
        Public Property Caption As String
        Public Property Width As Integer
        Public Property Visible As Boolean
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Mask
    Public Enum MaskType
        None
        RegEx
        Numeric
        DateTime
        Simple
    End Enum

    ' The mask is kept; the editor accepts plain text.
    Public Class MaskProperties
        Public Property EditMask As String = ""
        Public Property MaskType As MaskType
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize
        Friend Owner As Control
        Public Property Name As String = ""
        Public Property AutoHeight As Boolean = True
        Public ReadOnly Property Appearance As New AppearanceObject
        Public Overridable Property [ReadOnly] As Boolean
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Dim c = TryCast(Owner, ComboBoxEdit)
            If c IsNot Nothing Then c.EditValue = c.EditValue
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Private _pwd As Boolean
        ''' <summary>
        ''' PasswordChar is stored but never passed to the TextBox, so typed text stays readable in
        ''' this stub; in DevExpress a set PasswordChar masks the text. Only UseSystemPasswordChar
        ''' masks it here.
        ''' </summary>
        Public Property PasswordChar As Char
        Public ReadOnly Property Mask As New Mask.MaskProperties
        Public ReadOnly Property DisplayFormat As New FormatInfo
        Public ReadOnly Property EditFormat As New FormatInfo
        Public Property UseSystemPasswordChar As Boolean
            Get
                Return _pwd
            End Get
            Set(value As Boolean)
                _pwd = value
                If TypeOf Owner Is TextBox Then DirectCast(Owner, TextBox).UseSystemPasswordChar = value
            End Set
        End Property
        Public Overrides Property [ReadOnly] As Boolean
            Get
                Return MyBase.ReadOnly
            End Get
            Set(value As Boolean)
                MyBase.ReadOnly = value
                If TypeOf Owner Is TextBox Then DirectCast(Owner, TextBox).ReadOnly = value
            End Set
        End Property
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit
        Public ReadOnly Property Buttons As New List(Of EditorButton)
        Public Property TextEditStyle As TextEditStyles
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit
        ''' <summary>
        ''' Items is the owning ComboBox's own list, so a RepositoryItemComboBox without an owner
        ''' gets Nothing from the DirectCast and then throws NullReferenceException; in DevExpress
        ''' the repository item holds its own item list.
        ''' </summary>
        Public ReadOnly Property Items As ComboBox.ObjectCollection
            Get
                Return DirectCast(Owner, ComboBox).Items
            End Get
        End Property
    End Class

    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemButtonEdit
        Private _source As Object, _display As String = "", _value As String = ""
        Public ReadOnly Property Columns As New List(Of LookUpColumnInfo)
        Public Property DataSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                _source = value : Refill()
            End Set
        End Property
        Public Property DisplayMember As String
            Get
                Return _display
            End Get
            Set(value As String)
                _display = value : Refill()
            End Set
        End Property
        Public Property ValueMember As String
            Get
                Return _value
            End Get
            Set(value As String)
                _value = value : Refill()
            End Set
        End Property
        Private Sub Refill()
            Dim e = TryCast(Owner, LookUpEdit)
            If e IsNot Nothing Then e.Fill()
        End Sub
    End Class

    Public Class CheckEditImageOptions
        Public Property ImageChecked As Image
        Public Property ImageGrayed As Image
        Public Property ImageUnchecked As Image
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Private _caption As String = ""
        Public Property CheckStyle As CheckStyles
        Public ReadOnly Property ImageOptions As New CheckEditImageOptions
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                If Owner IsNot Nothing Then Owner.Text = value
            End Set
        End Property
        Public Overrides Property [ReadOnly] As Boolean
            Get
                Return MyBase.ReadOnly
            End Get
            Set(value As Boolean)
                MyBase.ReadOnly = value
                If TypeOf Owner Is CheckBox Then DirectCast(Owner, CheckBox).AutoCheck = Not value
            End Set
        End Property
    End Class

    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem
    End Class
End Namespace

Namespace DevExpress.XtraEditors
    Public Class TextEdit
        Inherits TextBox
        Public Sub New()
            Properties = New RepositoryItemTextEdit With {.Owner = Me}
        End Sub
        Public ReadOnly Property Properties As RepositoryItemTextEdit
        Public Property MenuManager As Object
        Public Property StyleController As Object
        Public Event EditValueChanged As EventHandler
        ''' <summary>
        ''' EditValue always reads back as the text: an assigned number or date comes back as a
        ''' string, and Nothing or DBNull comes back as "". DevExpress keeps the assigned object
        ''' until the user edits it.
        ''' </summary>
        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
            End Set
        End Property
        Protected Overrides Sub OnTextChanged(e As System.EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent EditValueChanged(Me, e)
        End Sub
    End Class

    ' Drop-down list whose value is its text; DisableTextEditor stops typing.
    Public Class ComboBoxEdit
        Inherits ComboBox
        Public Sub New()
            Properties = New RepositoryItemComboBox With {.Owner = Me}
        End Sub
        Public ReadOnly Property Properties As RepositoryItemComboBox
        Public Property MenuManager As Object
        Public Property StyleController As Object
        Public Event EditValueChanged As EventHandler
        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Dim s = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
                Dim i = -1
                For k = 0 To Items.Count - 1
                    If Items(k).ToString() = s Then i = k : Exit For
                Next
                If SelectedIndex <> i Then SelectedIndex = i
                If i < 0 Then Text = s
            End Set
        End Property
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If Properties.TextEditStyle <> TextEditStyles.Standard Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
        Protected Overrides Sub OnTextChanged(e As System.EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent EditValueChanged(Me, e)
        End Sub
    End Class

    ' Drop-down of a data source's DisplayMember; EditValue is the ValueMember of the chosen row.
    Public Class LookUpEdit
        Inherits ComboBox
        Private ReadOnly _values As New List(Of Object)
        Private _value As Object
        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            Properties = New RepositoryItemLookUpEdit With {.Owner = Me}
        End Sub
        Public ReadOnly Property Properties As RepositoryItemLookUpEdit
        Public Property MenuManager As Object
        Public Property StyleController As Object
        Public Event EditValueChanged As EventHandler

        Private Shared Function Member(o As Object, name As String) As Object
            If String.IsNullOrEmpty(name) Then Return o
            Dim p = TypeDescriptor.GetProperties(o)(name)
            Return If(p Is Nothing, Nothing, p.GetValue(o))
        End Function

        Friend Sub Fill()
            Items.Clear() : _values.Clear()
            Dim src = Properties.DataSource
            If TypeOf src Is IListSource Then src = DirectCast(src, IListSource).GetList()
            If TypeOf src Is IEnumerable Then
                For Each o In DirectCast(src, IEnumerable)
                    Items.Add(If(Member(o, Properties.DisplayMember), "").ToString())
                    _values.Add(Member(o, Properties.ValueMember))
                Next
            End If
            EditValue = _value
        End Sub

        Public Property EditValue As Object
            Get
                Return If(SelectedIndex >= 0, _values(SelectedIndex), _value)
            End Get
            Set(value As Object)
                _value = value
                SelectedIndex = _values.FindIndex(Function(v) v IsNot Nothing AndAlso value IsNot Nothing AndAlso v.ToString() = value.ToString())
            End Set
        End Property
        Protected Overrides Sub OnSelectedIndexChanged(e As System.EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If SelectedIndex >= 0 Then _value = _values(SelectedIndex)
            RaiseEvent EditValueChanged(Me, e)
        End Sub
    End Class

    Public Class CheckEdit
        Inherits CheckBox
        Public Sub New()
            Properties = New RepositoryItemCheckEdit With {.Owner = Me}
        End Sub
        Public ReadOnly Property Properties As RepositoryItemCheckEdit
        Public Property MenuManager As Object
        Public Property StyleController As Object
    End Class

    Public Class SimpleButtonImageOptions
        Private ReadOnly _b As Button
        Friend Sub New(b As Button)
            _b = b
        End Sub
        Public Property Image As Image
            Get
                Return _b.Image
            End Get
            Set(value As Image)
                _b.Image = value
                If value IsNot Nothing Then _b.TextImageRelation = TextImageRelation.ImageBeforeText
            End Set
        End Property
    End Class

    Public Class SimpleButton
        Inherits Button
        Public Sub New()
            ImageOptions = New SimpleButtonImageOptions(Me)
        End Sub
        Public ReadOnly Property ImageOptions As SimpleButtonImageOptions
        Public ReadOnly Property Appearance As New AppearanceObject
        Public Property StyleController As Object
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize
        Public Sub New()
            BorderStyle = BorderStyle.FixedSingle
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class GroupControl
        Inherits GroupBox
        Implements ISupportInitialize
        Public ReadOnly Property Appearance As New AppearanceObject
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
