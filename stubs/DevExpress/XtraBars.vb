' Stand-in for DevExpress.XtraBars and XtraBars.Ribbon: bar items, the ribbon, its status bar and the ribbon form.
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Namespace DevExpress.XtraBars
    Public Enum BarItemVisibility
        Always
        Never
        OnlyInCustomizing
        OnlyInRuntime
    End Enum

    Public Enum BarItemLinkAlignment
        [Default]
        Left
        Right
    End Enum

    Public Class ItemClickEventArgs
        Inherits System.EventArgs
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
        Public ReadOnly Property Item As BarItem
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class ImageUri
        Public Property Uri As String = ""
    End Class

    Public Class BarItemImageOptions
        Public Property Image As Image
        Public Property LargeImageIndex As Integer = -1
        Public ReadOnly Property ImageUri As New ImageUri
        Public Property AllowGlyphSkinning As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
    End Class

    ' A ribbon or status-bar command; each place it is shown gets a control kept in step with it.
    Public Class BarItem
        Inherits Component
        Private _caption As String = ""
        Private _enabled As Boolean = True
        Private _visibility As BarItemVisibility = BarItemVisibility.Always
        Private ReadOnly _links As New List(Of Control)

        Public Property Name As String = ""
        Public Property Id As Integer
        Public ReadOnly Property ImageOptions As New BarItemImageOptions
        Public Property RibbonStyle As Ribbon.RibbonItemStyles = Ribbon.RibbonItemStyles.Default
        Public Event ItemClick As ItemClickEventHandler

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : Sync()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : Sync()
            End Set
        End Property
        Public Property Visibility As BarItemVisibility
            Get
                Return _visibility
            End Get
            Set(value As BarItemVisibility)
                _visibility = value : Sync()
            End Set
        End Property

        Public Sub PerformClick()
            If _enabled Then RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub

        Protected Overridable Function NewLinkControl() As Control
            Dim b As New Button With {.AutoSize = True, .MinimumSize = New Size(64, 54), .MaximumSize = New Size(104, 54), .TextImageRelation = TextImageRelation.ImageAboveText}
            AddHandler b.Click, Sub() PerformClick()
            Return b
        End Function

        ' Builds the control that shows this item (images from the ribbon's large image collection).
        Public Function CreateLinkControl(Optional largeImages As Object = Nothing) As Control
            Dim c = NewLinkControl()
            Dim img = ImageOptions.Image
            Dim col = TryCast(largeImages, Utils.ImageCollection)
            If img Is Nothing AndAlso col IsNot Nothing AndAlso ImageOptions.LargeImageIndex >= 0 AndAlso ImageOptions.LargeImageIndex < col.Images.Count Then img = col.Images(ImageOptions.LargeImageIndex)
            If img IsNot Nothing AndAlso TypeOf c Is ButtonBase Then DirectCast(c, ButtonBase).Image = img
            _links.Add(c)
            Sync()
            Return c
        End Function

        Private Sub Sync()
            _links.RemoveAll(Function(c) c.IsDisposed)
            For Each c In _links
                c.Text = _caption
                c.Enabled = _enabled
                c.Visible = _visibility = BarItemVisibility.Always OrElse _visibility = BarItemVisibility.OnlyInRuntime
            Next
        End Sub
    End Class

    Public Class BarButtonItem
        Inherits BarItem
    End Class

    Public Class BarStaticItem
        Inherits BarItem
        Protected Overrides Function NewLinkControl() As Control
            Return New Label With {.AutoSize = True, .Padding = New Padding(4)}
        End Function
    End Class

    ''' <summary>
    ''' A BarEditItem placed on a ribbon or status bar shows as a plain button in this stub, not as
    ''' the editor DevExpress hosts in the bar.
    ''' </summary>
    Public Class BarEditItem
        Inherits BarItem
        Public Property Alignment As BarItemLinkAlignment
        Public Property EditWidth As Integer
    End Class

    Public Class BarItemLinkCollection
        Inherits Collection(Of BarItem)
        Friend Changed As Action
        ''' <summary>
        ''' Only an insert reports a change, so removing or replacing a link leaves its control on
        ''' the status bar; in DevExpress, removing a link takes the item off the bar.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As BarItem)
            MyBase.InsertItem(index, item)
            If Changed IsNot Nothing Then Changed()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraBars.Ribbon
    <Flags>
    Public Enum RibbonItemStyles
        [Default] = 0
        Large = 1
        SmallWithText = 2
        SmallWithoutText = 4
        All = 7
    End Enum

    Public Class RibbonPageGroup
        Inherits Component
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
    End Class

    Public Class RibbonPage
        Inherits Component
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public ReadOnly Property Groups As New List(Of RibbonPageGroup)
    End Class

    Public Class RibbonToolbar
        Public Property ShowCustomizeItem As Boolean = True
    End Class

    Public Class ApplicationButtonImageOptions
        Public Property Image As Image
    End Class

    ' The ribbon: one tab per page, each group a box of buttons; rebuilt when initialisation ends.
    Public Class RibbonControl
        Inherits Panel
        Implements ISupportInitialize
        Private ReadOnly _tabs As New TabControl With {.Dock = DockStyle.Fill}

        Public Sub New()
            Dock = DockStyle.Top
            Height = 130
            Controls.Add(_tabs)
        End Sub
        ' Keeps the height the designer sets when the form scales to a larger font.
        Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
            MyBase.ScaleControl(New SizeF(factor.Width, 1), specified)
        End Sub
        Public ReadOnly Property ExpandCollapseItem As New BarButtonItem With {.Visibility = BarItemVisibility.Never}
        Public ReadOnly Property SearchEditItem As New BarEditItem
        Public ReadOnly Property Items As New List(Of BarItem)
        Public ReadOnly Property Pages As New List(Of RibbonPage)
        Public ReadOnly Property Toolbar As New RibbonToolbar
        Public ReadOnly Property ApplicationButtonImageOptions As New ApplicationButtonImageOptions
        Public Property MaxItemId As Integer
        Public Property LargeImages As Object

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        ''' <summary>
        ''' Tabs are built only here from Pages and Groups, so pages, groups or links added after
        ''' EndInit stay hidden until EndInit runs again, unlike DevExpress, where the ribbon shows
        ''' them at once.
        ''' </summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            For Each tp As TabPage In _tabs.TabPages.Cast(Of TabPage).ToList()
                tp.Dispose()
            Next
            For Each p In Pages
                Dim tp As New TabPage(p.Text)
                Dim flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
                For Each g In p.Groups
                    Dim box As New GroupBox With {.Text = g.Text, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
                    Dim inner As New FlowLayoutPanel With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False, .Location = New Point(3, 16), .Margin = Padding.Empty}
                    For Each it In g.ItemLinks
                        inner.Controls.Add(it.CreateLinkControl(LargeImages))
                    Next
                    box.Controls.Add(inner)
                    flow.Controls.Add(box)
                Next
                tp.Controls.Add(flow)
                _tabs.TabPages.Add(tp)
            Next
        End Sub
    End Class

    ' Status line at the bottom of a ribbon form: shows its item links.
    Public Class RibbonStatusBar
        Inherits FlowLayoutPanel
        Public Sub New()
            Dock = DockStyle.Bottom
            Height = 24
            WrapContents = False
            ItemLinks.Changed = Sub() Controls.Add(ItemLinks(ItemLinks.Count - 1).CreateLinkControl())
        End Sub
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        Public Property Ribbon As RibbonControl
    End Class

    Public Class FormIconOptions
        Private ReadOnly _form As Form
        Friend Sub New(f As Form)
            _form = f
        End Sub
        Public Property Icon As Icon
            Get
                Return _form.Icon
            End Get
            Set(value As Icon)
                If value IsNot Nothing Then _form.Icon = value
            End Set
        End Property
    End Class

    Public Class RibbonForm
        Inherits Form
        Public Sub New()
            IconOptions = New FormIconOptions(Me)
        End Sub
        Public ReadOnly Property IconOptions As FormIconOptions
    End Class
End Namespace
