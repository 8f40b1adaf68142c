' Stand-in for DevExpress.XtraLayout: a layout control that keeps its controls where the designer put them,
' with each item's caption as a label on its left.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraLayout.Utils

Namespace DevExpress.XtraLayout.Utils
    Public Enum LayoutVisibility
        Always
        Never
        OnlyInCustomization
        OnlyInRuntime
    End Enum

    Public Structure Padding
        Public Sub New(left As Integer, right As Integer, top As Integer, bottom As Integer)
            Me.Left = left : Me.Right = right : Me.Top = top : Me.Bottom = bottom
        End Sub
        Public Left, Right, Top, Bottom As Integer
    End Structure
End Namespace

Namespace DevExpress.XtraLayout
    Public Class BaseLayoutItem
        Inherits Component
        Implements ISupportInitialize
        Private _visibility As LayoutVisibility
        Friend Owner As LayoutControl
        Friend Tag As Boolean
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property TextVisible As Boolean = True
        Public Property TextSize As Size
        Public Property Location As Point
        Public Property Size As Size
        Public Property Visibility As LayoutVisibility
            Get
                Return _visibility
            End Get
            Set(value As LayoutVisibility)
                _visibility = value
                If Owner IsNot Nothing Then Owner.Arrange()
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LayoutItemOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
    End Class

    Public Class LayoutControlItem
        Inherits BaseLayoutItem
        Public Property Control As Control
        Public ReadOnly Property AppearanceItemCaption As New AppearanceObject
    End Class

    Public Class EmptySpaceItem
        Inherits BaseLayoutItem
        Public Property AllowHotTrack As Boolean
    End Class

    Public Class LayoutControlGroup
        Inherits BaseLayoutItem
        Public Property EnableIndentsWithoutBorders As DefaultBoolean
        ''' <summary>
        ''' GroupBordersVisible, Padding and a group's Text are never read, so this stub draws no
        ''' group frame or caption, which DevExpress draws when group borders are visible.
        ''' </summary>
        Public Property GroupBordersVisible As Boolean = True
        Public Property Padding As Padding
        Public ReadOnly Property Items As New List(Of BaseLayoutItem)
    End Class

    Public Class LayoutOptionsView
        Public Property UseDefaultDragAndDropRendering As Boolean
    End Class

    Public Class LayoutOptionsCustomizationForm
        Public Property DesignTimeCustomizationFormPositionAndSize As Rectangle?
    End Class

    Public Class LayoutControl
        Inherits Panel
        Implements ISupportInitialize
        Private ReadOnly _labels As New Dictionary(Of LayoutControlItem, Label)
        Public Property Root As LayoutControlGroup
        Public ReadOnly Property OptionsView As New LayoutOptionsView
        Public ReadOnly Property OptionsCustomizationForm As New LayoutOptionsCustomizationForm

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ' Controls reaching the right (or, for grids, the bottom) edge stretch with the layout; captions go on labels.
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If Root Is Nothing Then Return
            For Each it In Walk(Root, True).OfType(Of LayoutControlItem)()
                Dim c = it.Control
                If c Is Nothing Then Continue For
                If c.Parent Is Nothing Then Controls.Add(c)
                Dim a = AnchorStyles.Top Or AnchorStyles.Left
                If c.Right >= ClientSize.Width - 30 Then a = a Or AnchorStyles.Right
                If TypeOf c Is XtraGrid.GridControl AndAlso c.Bottom >= ClientSize.Height - 30 Then a = a Or AnchorStyles.Bottom
                c.Anchor = a
                If it.TextVisible AndAlso Not _labels.ContainsKey(it) Then
                    Dim lbl As New Label With {.Text = If(it.Text <> "", it.Text, it.Name), .AutoSize = True, .Font = If(it.AppearanceItemCaption.Font, Font)}
                    lbl.Location = New Point(Math.Max(0, c.Left - lbl.PreferredWidth - 4), c.Top + 3)
                    _labels(it) = lbl
                    Controls.Add(lbl)
                End If
            Next
            Arrange()
        End Sub

        Private Shared Function Walk(g As LayoutControlGroup, shown As Boolean) As IEnumerable(Of BaseLayoutItem)
            Dim list As New List(Of BaseLayoutItem)
            For Each it In g.Items
                ' Only Never hides an item or its group here, so OnlyInCustomization items stay
                ' shown at runtime, while DevExpress shows them only in customization mode.
                it.Tag = shown AndAlso it.Visibility <> LayoutVisibility.Never AndAlso g.Visibility <> LayoutVisibility.Never
                list.Add(it)
                If TypeOf it Is LayoutControlGroup Then list.AddRange(Walk(DirectCast(it, LayoutControlGroup), CBool(it.Tag)))
            Next
            Return list
        End Function

        ' Shows or hides each item's control and caption after its (and its groups') Visibility.
        Friend Sub Arrange()
            If Root Is Nothing Then Return
            Root.Owner = Me
            For Each it In Walk(Root, Root.Visibility <> LayoutVisibility.Never)
                it.Owner = Me
                Dim ci = TryCast(it, LayoutControlItem)
                If ci Is Nothing OrElse ci.Control Is Nothing Then Continue For
                ci.Control.Visible = CBool(it.Tag)
                If _labels.ContainsKey(ci) Then _labels(ci).Visible = CBool(it.Tag)
            Next
        End Sub
    End Class
End Namespace
