<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConteoDetalleForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConteoDetalleForm))
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.FechaGMGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CantERPGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CantidadGMGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CantidadPERPGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.OrigenGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.FechaGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CantidadERPGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CantidadGuardataGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.EstatusGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.MesGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GeneralRibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.GeneralRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.BuscarSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.FechaFinalTextEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.FechaInicialTextEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LargeImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.FechaFinalTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FechaInicialTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItem1})
        Me.RibbonControl.LargeImages = Me.LargeImageCollection
        Me.RibbonControl.MaxItemId = 10
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.GeneralRibbonPage})
        Me.RibbonControl.Size = New System.Drawing.Size(790, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(790, 377)
        '
        'GeneralSmallImageCollection
        '
        Me.GeneralSmallImageCollection.ImageStream = CType(resources.GetObject("GeneralSmallImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.GeneralSmallImageCollection.Images.SetKeyName(0, "exit_24_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(1, "user_32.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(2, "win_32_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(3, "Help.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(4, "1412975925_Revert.png")
        '
        'GridView2
        '
        Me.GridView2.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.FechaGMGridColumn, Me.CantERPGridColumn, Me.CantidadGMGridColumn, Me.CantidadPERPGridColumn, Me.OrigenGridColumn})
        Me.GridView2.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView2.GridControl = Me.GridControl1
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsBehavior.Editable = False
        Me.GridView2.OptionsBehavior.ReadOnly = True
        '
        'FechaGMGridColumn
        '
        Me.FechaGMGridColumn.Caption = "Fecha"
        Me.FechaGMGridColumn.FieldName = "FechaGM"
        Me.FechaGMGridColumn.Name = "FechaGMGridColumn"
        '
        'CantERPGridColumn
        '
        Me.CantERPGridColumn.Caption = "Cantidad ERP (Clientes)"
        Me.CantERPGridColumn.FieldName = "CCantidadERP"
        Me.CantERPGridColumn.Name = "CantERPGridColumn"
        Me.CantERPGridColumn.OptionsColumn.AllowEdit = False
        Me.CantERPGridColumn.OptionsColumn.ReadOnly = True
        Me.CantERPGridColumn.Visible = True
        Me.CantERPGridColumn.VisibleIndex = 0
        '
        'CantidadGMGridColumn
        '
        Me.CantidadGMGridColumn.Caption = "Cantidad Guardata (Clientes)"
        Me.CantidadGMGridColumn.FieldName = "CantidadGMC"
        Me.CantidadGMGridColumn.Name = "CantidadGMGridColumn"
        Me.CantidadGMGridColumn.OptionsColumn.AllowEdit = False
        Me.CantidadGMGridColumn.OptionsColumn.ReadOnly = True
        Me.CantidadGMGridColumn.Visible = True
        Me.CantidadGMGridColumn.VisibleIndex = 1
        '
        'CantidadPERPGridColumn
        '
        Me.CantidadPERPGridColumn.Caption = "Cantidad ERP (Proveedores)"
        Me.CantidadPERPGridColumn.FieldName = "PCantidadERP"
        Me.CantidadPERPGridColumn.Name = "CantidadPERPGridColumn"
        Me.CantidadPERPGridColumn.OptionsColumn.AllowEdit = False
        Me.CantidadPERPGridColumn.OptionsColumn.ReadOnly = True
        Me.CantidadPERPGridColumn.Visible = True
        Me.CantidadPERPGridColumn.VisibleIndex = 2
        '
        'OrigenGridColumn
        '
        Me.OrigenGridColumn.Caption = "Cantidad Guardata (Proveedores)"
        Me.OrigenGridColumn.FieldName = "CantidadGMP"
        Me.OrigenGridColumn.Name = "OrigenGridColumn"
        Me.OrigenGridColumn.OptionsColumn.AllowEdit = False
        Me.OrigenGridColumn.OptionsColumn.ReadOnly = True
        Me.OrigenGridColumn.Visible = True
        Me.OrigenGridColumn.VisibleIndex = 3
        '
        'GridControl1
        '
        GridLevelNode1.LevelTemplate = Me.GridView2
        GridLevelNode1.RelationName = "Detalles"
        Me.GridControl1.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.GridControl1.Location = New System.Drawing.Point(12, 38)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.MenuManager = Me.RibbonControl
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(766, 327)
        Me.GridControl1.TabIndex = 4
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1, Me.GridView2})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.FechaGridColumn, Me.CantidadERPGridColumn, Me.CantidadGuardataGridColumn, Me.EstatusGridColumn, Me.MesGridColumn})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.GroupCount = 1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsView.ShowFooter = True
        Me.GridView1.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.MesGridColumn, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'FechaGridColumn
        '
        Me.FechaGridColumn.Caption = "Fecha"
        Me.FechaGridColumn.FieldName = "FechaGM"
        Me.FechaGridColumn.Name = "FechaGridColumn"
        Me.FechaGridColumn.OptionsColumn.AllowEdit = False
        Me.FechaGridColumn.OptionsColumn.ReadOnly = True
        Me.FechaGridColumn.Visible = True
        Me.FechaGridColumn.VisibleIndex = 0
        '
        'CantidadERPGridColumn
        '
        Me.CantidadERPGridColumn.Caption = "Cantidad en ERP"
        Me.CantidadERPGridColumn.FieldName = "CANTIDADERP"
        Me.CantidadERPGridColumn.Name = "CantidadERPGridColumn"
        Me.CantidadERPGridColumn.OptionsColumn.AllowEdit = False
        Me.CantidadERPGridColumn.OptionsColumn.ReadOnly = True
        Me.CantidadERPGridColumn.Visible = True
        Me.CantidadERPGridColumn.VisibleIndex = 1
        '
        'CantidadGuardataGridColumn
        '
        Me.CantidadGuardataGridColumn.Caption = "Cantidad en Guardata"
        Me.CantidadGuardataGridColumn.FieldName = "CantidadGM"
        Me.CantidadGuardataGridColumn.Name = "CantidadGuardataGridColumn"
        Me.CantidadGuardataGridColumn.OptionsColumn.AllowEdit = False
        Me.CantidadGuardataGridColumn.OptionsColumn.ReadOnly = True
        Me.CantidadGuardataGridColumn.Visible = True
        Me.CantidadGuardataGridColumn.VisibleIndex = 2
        '
        'EstatusGridColumn
        '
        Me.EstatusGridColumn.Caption = "Estatus"
        Me.EstatusGridColumn.FieldName = "ESTATUS"
        Me.EstatusGridColumn.Name = "EstatusGridColumn"
        Me.EstatusGridColumn.OptionsColumn.AllowEdit = False
        Me.EstatusGridColumn.OptionsColumn.ReadOnly = True
        Me.EstatusGridColumn.Visible = True
        Me.EstatusGridColumn.VisibleIndex = 3
        '
        'MesGridColumn
        '
        Me.MesGridColumn.Caption = "Mes"
        Me.MesGridColumn.FieldName = "FechaGM"
        Me.MesGridColumn.GroupInterval = DevExpress.XtraGrid.ColumnGroupInterval.DateMonth
        Me.MesGridColumn.Name = "MesGridColumn"
        Me.MesGridColumn.OptionsColumn.AllowEdit = False
        Me.MesGridColumn.OptionsColumn.ReadOnly = True
        Me.MesGridColumn.Visible = True
        Me.MesGridColumn.VisibleIndex = 4
        '
        'GeneralRibbonPage
        '
        Me.GeneralRibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.GeneralRibbonPageGroup})
        Me.GeneralRibbonPage.Name = "GeneralRibbonPage"
        Me.GeneralRibbonPage.Text = "General"
        '
        'GeneralRibbonPageGroup
        '
        Me.GeneralRibbonPageGroup.ItemLinks.Add(Me.BarButtonItem1)
        Me.GeneralRibbonPageGroup.Name = "GeneralRibbonPageGroup"
        Me.GeneralRibbonPageGroup.Text = "General"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Exportar a Excel"
        Me.BarButtonItem1.Id = 9
        Me.BarButtonItem1.ImageOptions.LargeImageIndex = 1
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.BuscarSimpleButton)
        Me.LayoutControl1.Controls.Add(Me.GridControl1)
        Me.LayoutControl1.Controls.Add(Me.FechaFinalTextEdit)
        Me.LayoutControl1.Controls.Add(Me.FechaInicialTextEdit)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(-1430, 278, 650, 598))
        Me.LayoutControl1.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(790, 377)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'BuscarSimpleButton
        '
        Me.BuscarSimpleButton.Location = New System.Drawing.Point(362, 12)
        Me.BuscarSimpleButton.Name = "BuscarSimpleButton"
        Me.BuscarSimpleButton.Size = New System.Drawing.Size(56, 22)
        Me.BuscarSimpleButton.StyleController = Me.LayoutControl1
        Me.BuscarSimpleButton.TabIndex = 10
        Me.BuscarSimpleButton.Text = "Buscar"
        '
        'FechaFinalTextEdit
        '
        Me.FechaFinalTextEdit.Location = New System.Drawing.Point(216, 12)
        Me.FechaFinalTextEdit.MenuManager = Me.RibbonControl
        Me.FechaFinalTextEdit.Name = "FechaFinalTextEdit"
        Me.FechaFinalTextEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FechaFinalTextEdit.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.FechaFinalTextEdit.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.FechaFinalTextEdit.Properties.Items.AddRange(New Object() {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"})
        Me.FechaFinalTextEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.FechaFinalTextEdit.Size = New System.Drawing.Size(142, 20)
        Me.FechaFinalTextEdit.StyleController = Me.LayoutControl1
        Me.FechaFinalTextEdit.TabIndex = 9
        '
        'FechaInicialTextEdit
        '
        Me.FechaInicialTextEdit.Location = New System.Drawing.Point(38, 12)
        Me.FechaInicialTextEdit.MenuManager = Me.RibbonControl
        Me.FechaInicialTextEdit.Name = "FechaInicialTextEdit"
        Me.FechaInicialTextEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FechaInicialTextEdit.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.FechaInicialTextEdit.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.FechaInicialTextEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.FechaInicialTextEdit.Size = New System.Drawing.Size(138, 20)
        Me.FechaInicialTextEdit.StyleController = Me.LayoutControl1
        Me.FechaInicialTextEdit.TabIndex = 8
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.EmptySpaceItem1, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.LayoutControlItem2, Me.EmptySpaceItem2})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(790, 377)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GridControl1
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 26)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(770, 331)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(168, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 26)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.FechaInicialTextEdit
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(168, 26)
        Me.LayoutControlItem5.Text = "Año:"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(23, 13)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.FechaFinalTextEdit
        Me.LayoutControlItem6.Location = New System.Drawing.Point(178, 0)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(172, 26)
        Me.LayoutControlItem6.Text = "Mes:"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(23, 13)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.BuscarSimpleButton
        Me.LayoutControlItem2.Location = New System.Drawing.Point(350, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(60, 26)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(410, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(360, 26)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LargeImageCollection
        '
        Me.LargeImageCollection.ImageSize = New System.Drawing.Size(32, 32)
        Me.LargeImageCollection.ImageStream = CType(resources.GetObject("LargeImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.LargeImageCollection.Images.SetKeyName(0, "Save.png")
        Me.LargeImageCollection.Images.SetKeyName(1, "Excel.png")
        Me.LargeImageCollection.Images.SetKeyName(2, "Printer.png")
        Me.LargeImageCollection.Images.SetKeyName(3, "Search.png")
        Me.LargeImageCollection.Images.SetKeyName(4, "Filter.png")
        Me.LargeImageCollection.Images.SetKeyName(5, "1416879282_Mac_Chart-128.png")
        '
        'ConteoDetalleForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 538)
        Me.Name = "xGDC450010"
        Me.Text = "xGDC450010"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.FechaFinalTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FechaInicialTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GeneralRibbonPage As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents GeneralRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents FechaGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CantidadERPGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CantidadGuardataGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EstatusGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MesGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LargeImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents BuscarSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents FechaFinalTextEdit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents FechaInicialTextEdit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CantidadGMGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CantERPGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents OrigenGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CantidadPERPGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents FechaGMGridColumn As DevExpress.XtraGrid.Columns.GridColumn
End Class
