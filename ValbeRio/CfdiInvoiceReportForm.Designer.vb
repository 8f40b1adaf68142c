<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CfdiInvoiceReportForm
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CfdiInvoiceReportForm))
        Me.GeneralRibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.OpcionesRibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.UUIDGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RFCEmisorGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RazonSocialGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RFCReceptorGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RazonSocialReceptorGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.FechaEmisionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.FechaTimbradoGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.TotalGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.TipoComprobanteGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.MensajeGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LargeImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.EstatusSATGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CANCELADOGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = CType(resources.GetObject("RibbonControl.ApplicationButtonImageOptions.Image"), System.Drawing.Image)
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItem1})
        Me.RibbonControl.LargeImages = Me.LargeImageCollection
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.GeneralRibbonPage})
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(800, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(800, 289)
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
        'GeneralRibbonPage
        '
        Me.GeneralRibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.OpcionesRibbonPageGroup})
        Me.GeneralRibbonPage.Name = "GeneralRibbonPage"
        Me.GeneralRibbonPage.Text = "General"
        '
        'OpcionesRibbonPageGroup
        '
        Me.OpcionesRibbonPageGroup.ItemLinks.Add(Me.BarButtonItem1)
        Me.OpcionesRibbonPageGroup.Name = "OpcionesRibbonPageGroup"
        Me.OpcionesRibbonPageGroup.Text = "Opciones"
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
        Me.LayoutControl1.Controls.Add(Me.GridControl1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(716, 18, 650, 400)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(800, 289)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'GridControl1
        '
        Me.GridControl1.Location = New System.Drawing.Point(12, 12)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.MenuManager = Me.RibbonControl
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(776, 265)
        Me.GridControl1.TabIndex = 4
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Appearance.Row.BackColor = System.Drawing.Color.Red
        Me.GridView1.Appearance.Row.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GridView1.Appearance.Row.Options.UseBackColor = True
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.UUIDGridColumn, Me.RFCEmisorGridColumn, Me.RazonSocialGridColumn, Me.RFCReceptorGridColumn, Me.RazonSocialReceptorGridColumn, Me.FechaEmisionGridColumn, Me.FechaTimbradoGridColumn, Me.TotalGridColumn, Me.TipoComprobanteGridColumn, Me.EstatusSATGridColumn, Me.CANCELADOGridColumn, Me.MensajeGridColumn})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.ReadOnly = True
        Me.GridView1.OptionsView.ShowFooter = True
        '
        'UUIDGridColumn
        '
        Me.UUIDGridColumn.Caption = "UUID"
        Me.UUIDGridColumn.FieldName = "UUID"
        Me.UUIDGridColumn.Name = "UUIDGridColumn"
        Me.UUIDGridColumn.OptionsColumn.AllowEdit = False
        Me.UUIDGridColumn.OptionsColumn.ReadOnly = True
        Me.UUIDGridColumn.Visible = True
        Me.UUIDGridColumn.VisibleIndex = 0
        '
        'RFCEmisorGridColumn
        '
        Me.RFCEmisorGridColumn.Caption = "RFC Emisor"
        Me.RFCEmisorGridColumn.FieldName = "RFCEmisor"
        Me.RFCEmisorGridColumn.Name = "RFCEmisorGridColumn"
        Me.RFCEmisorGridColumn.OptionsColumn.AllowEdit = False
        Me.RFCEmisorGridColumn.OptionsColumn.ReadOnly = True
        Me.RFCEmisorGridColumn.Visible = True
        Me.RFCEmisorGridColumn.VisibleIndex = 1
        '
        'RazonSocialGridColumn
        '
        Me.RazonSocialGridColumn.Caption = "Razón Social Emisor"
        Me.RazonSocialGridColumn.FieldName = "RazonSocialEmisor"
        Me.RazonSocialGridColumn.Name = "RazonSocialGridColumn"
        Me.RazonSocialGridColumn.OptionsColumn.AllowEdit = False
        Me.RazonSocialGridColumn.OptionsColumn.ReadOnly = True
        Me.RazonSocialGridColumn.Visible = True
        Me.RazonSocialGridColumn.VisibleIndex = 2
        '
        'RFCReceptorGridColumn
        '
        Me.RFCReceptorGridColumn.Caption = "RFC Receptor"
        Me.RFCReceptorGridColumn.FieldName = "RFCReceptor"
        Me.RFCReceptorGridColumn.Name = "RFCReceptorGridColumn"
        Me.RFCReceptorGridColumn.OptionsColumn.AllowEdit = False
        Me.RFCReceptorGridColumn.OptionsColumn.ReadOnly = True
        Me.RFCReceptorGridColumn.Visible = True
        Me.RFCReceptorGridColumn.VisibleIndex = 3
        '
        'RazonSocialReceptorGridColumn
        '
        Me.RazonSocialReceptorGridColumn.Caption = "Razón Social Receptor"
        Me.RazonSocialReceptorGridColumn.FieldName = "RazonSocialReceptor"
        Me.RazonSocialReceptorGridColumn.Name = "RazonSocialReceptorGridColumn"
        Me.RazonSocialReceptorGridColumn.OptionsColumn.AllowEdit = False
        Me.RazonSocialReceptorGridColumn.OptionsColumn.ReadOnly = True
        Me.RazonSocialReceptorGridColumn.Visible = True
        Me.RazonSocialReceptorGridColumn.VisibleIndex = 4
        '
        'FechaEmisionGridColumn
        '
        Me.FechaEmisionGridColumn.Caption = "Fecha Facturación"
        Me.FechaEmisionGridColumn.FieldName = "FechaFacturacion"
        Me.FechaEmisionGridColumn.Name = "FechaEmisionGridColumn"
        Me.FechaEmisionGridColumn.OptionsColumn.AllowEdit = False
        Me.FechaEmisionGridColumn.OptionsColumn.ReadOnly = True
        Me.FechaEmisionGridColumn.Visible = True
        Me.FechaEmisionGridColumn.VisibleIndex = 5
        '
        'FechaTimbradoGridColumn
        '
        Me.FechaTimbradoGridColumn.Caption = "Fecha de Timbrado"
        Me.FechaTimbradoGridColumn.FieldName = "FechaTimbrado"
        Me.FechaTimbradoGridColumn.Name = "FechaTimbradoGridColumn"
        Me.FechaTimbradoGridColumn.OptionsColumn.AllowEdit = False
        Me.FechaTimbradoGridColumn.OptionsColumn.ReadOnly = True
        Me.FechaTimbradoGridColumn.Visible = True
        Me.FechaTimbradoGridColumn.VisibleIndex = 6
        '
        'TotalGridColumn
        '
        Me.TotalGridColumn.Caption = "Total"
        Me.TotalGridColumn.FieldName = "Total"
        Me.TotalGridColumn.Name = "TotalGridColumn"
        Me.TotalGridColumn.OptionsColumn.AllowEdit = False
        Me.TotalGridColumn.OptionsColumn.ReadOnly = True
        Me.TotalGridColumn.Visible = True
        Me.TotalGridColumn.VisibleIndex = 7
        '
        'TipoComprobanteGridColumn
        '
        Me.TipoComprobanteGridColumn.Caption = "Tipo Comprobante"
        Me.TipoComprobanteGridColumn.FieldName = "TipoComprobante"
        Me.TipoComprobanteGridColumn.Name = "TipoComprobanteGridColumn"
        Me.TipoComprobanteGridColumn.OptionsColumn.AllowEdit = False
        Me.TipoComprobanteGridColumn.OptionsColumn.ReadOnly = True
        Me.TipoComprobanteGridColumn.Visible = True
        Me.TipoComprobanteGridColumn.VisibleIndex = 8
        '
        'MensajeGridColumn
        '
        Me.MensajeGridColumn.Caption = "Mensaje"
        Me.MensajeGridColumn.FieldName = "Mensaje"
        Me.MensajeGridColumn.Name = "MensajeGridColumn"
        Me.MensajeGridColumn.OptionsColumn.AllowEdit = False
        Me.MensajeGridColumn.Visible = True
        Me.MensajeGridColumn.VisibleIndex = 11
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(800, 289)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.GridControl1
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(780, 269)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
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
        'EstatusSATGridColumn
        '
        Me.EstatusSATGridColumn.Caption = "EstatusSAT"
        Me.EstatusSATGridColumn.FieldName = "EstatusSAT"
        Me.EstatusSATGridColumn.Name = "EstatusSATGridColumn"
        Me.EstatusSATGridColumn.Visible = True
        Me.EstatusSATGridColumn.VisibleIndex = 9
        '
        'CANCELADOGridColumn
        '
        Me.CANCELADOGridColumn.Caption = "CANCELADO"
        Me.CANCELADOGridColumn.FieldName = "CANCELADO"
        Me.CANCELADOGridColumn.Name = "CANCELADOGridColumn"
        Me.CANCELADOGridColumn.Visible = True
        Me.CANCELADOGridColumn.VisibleIndex = 10
        '
        'CfdiInvoiceReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.IconOptions.Icon = CType(resources.GetObject("xGDC460010.IconOptions.Icon"), System.Drawing.Icon)
        Me.Name = "xGDC460010"
        Me.Text = "xGDC460010"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LargeImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GeneralRibbonPage As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents OpcionesRibbonPageGroup As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents UUIDGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RFCEmisorGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RazonSocialGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RFCReceptorGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RazonSocialReceptorGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents FechaEmisionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents FechaTimbradoGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents TotalGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents TipoComprobanteGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LargeImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents MensajeGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EstatusSATGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CANCELADOGridColumn As DevExpress.XtraGrid.Columns.GridColumn
End Class
