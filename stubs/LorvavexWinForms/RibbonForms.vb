' Stand-in for the framework's Windows Forms part: the base ribbon form, the progress window and the menu-option base.
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon

Namespace LORVAVEX.MINETRA.WinForms
    ' Base of every form: ribbon on top, ClientPanel filling the middle (scrolling when its content does not fit), a status
    ' line with the form name and program message.
    Public Class eBookGeneralRibbonForm
        Inherits RibbonForm
        Public RibbonControl As New RibbonControl
        Public ClientPanel As New DevExpress.XtraEditors.PanelControl With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.None, .AutoScroll = True}
        Public GeneralSmallImageCollection As New DevExpress.Utils.ImageCollection
        Public RepositoryItemProgressBar1 As New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
        Public GeneralAboutBarButtonItem As New BarButtonItem With {.Caption = "Acerca de", .Name = "GeneralAboutBarButtonItem"}
        Public GeneralHelpBarButtonItem As New BarButtonItem With {.Caption = "Ayuda", .Name = "GeneralHelpBarButtonItem"}
        Public FormNameBarStaticItem As New BarStaticItem With {.Name = "FormNameBarStaticItem"}
        Public ProgramMessageBarStaticItem As New BarStaticItem With {.Name = "ProgramMessageBarStaticItem"}
        Public RibbonStatusBar As New RibbonStatusBar
        Public bEnableEvents As Boolean = True
        Public Property DescripcionFormulario As String = ""
        Public Property ProgramadorAutor As String = ""
        Public Property FechaCreacionFormulario As Date

        Public Sub New()
            SuspendLayout()
            Controls.Add(ClientPanel)
            Controls.Add(RibbonControl)
            Controls.Add(RibbonStatusBar)
            RibbonStatusBar.Ribbon = RibbonControl
            RibbonStatusBar.ItemLinks.Add(FormNameBarStaticItem)
            RibbonStatusBar.ItemLinks.Add(ProgramMessageBarStaticItem)
            RibbonControl.Items.AddRange({ExpandCollapseItem, GeneralAboutBarButtonItem, GeneralHelpBarButtonItem, FormNameBarStaticItem, ProgramMessageBarStaticItem})
            ResumeLayout(False)
        End Sub

        ' Mono validates every selectable child when a form closes, hidden ones too; Windows never validates a hidden box.
        Public Overrides Function ValidateChildren() As Boolean
            Return ValidateChildren(ValidationConstraints.Selectable Or ValidationConstraints.Visible)
        End Function

        Public ReadOnly Property ExpandCollapseItem As BarButtonItem
            Get
                Return RibbonControl.ExpandCollapseItem
            End Get
        End Property

        ''' <summary>Shows msg in the status line ("" clears it).</summary>
        Public Sub SetProgramMessage(msg As String)
            If InvokeRequired Then Invoke(New Action(Of String)(AddressOf SetProgramMessage), msg) : Return
            ProgramMessageBarStaticItem.Caption = msg
            RibbonStatusBar.Refresh()
        End Sub

        Protected Overrides Sub OnLoad(e As System.EventArgs)
            If FormNameBarStaticItem.Caption = "" Then FormNameBarStaticItem.Caption = Name
            MyBase.OnLoad(e)
        End Sub
    End Class

    ' Lists the progress table's rows while a check fills it.
    Public Class xFrmProgress
        Inherits Form
        Private ReadOnly _table As DataTable
        Private ReadOnly _grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .RowHeadersVisible = False}

        Public Sub New(progressTable As DataTable)
            _table = progressTable
            Text = "Progreso"
            Size = New Size(600, 400)
            StartPosition = FormStartPosition.CenterScreen
            Controls.Add(_grid)
            _grid.DataSource = _table
            If _table IsNot Nothing Then AddHandler _table.RowChanged, AddressOf RowChanged
        End Sub

        Private Sub RowChanged(sender As Object, e As DataRowChangeEventArgs)
            If IsDisposed OrElse Not IsHandleCreated Then Return
            If InvokeRequired Then BeginInvoke(New Action(Sub() RowChanged(sender, e))) : Return
            If _grid.Rows.Count > 0 Then _grid.FirstDisplayedScrollingRowIndex = _grid.Rows.Count - 1
            _grid.Refresh()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _table IsNot Nothing Then RemoveHandler _table.RowChanged, AddressOf RowChanged
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.WinForms.Common
    ' An option picked by key (menu or command line) with its extra parameters.
    Public Class BaseMenuOptions
        Public Sub New(menuOptionKeys As String)
            OptionKeys = menuOptionKeys
        End Sub
        Public ReadOnly Property OptionKeys As String
        Public Property ParameterList As List(Of String)
        Public Overridable Sub PerformOption()
        End Sub
    End Class
End Namespace
