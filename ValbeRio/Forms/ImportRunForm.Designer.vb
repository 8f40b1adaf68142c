Namespace Forms
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class ImportRunForm
        Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then components.Dispose()
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        Private components As System.ComponentModel.IContainer

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.FiltroPanel = New System.Windows.Forms.Panel()
            Me.FhaInicialLabel = New System.Windows.Forms.Label()
            Me.FhaInicialDateTimePicker = New System.Windows.Forms.DateTimePicker()
            Me.FhaFinalLabel = New System.Windows.Forms.Label()
            Me.FhaFinalDateTimePicker = New System.Windows.Forms.DateTimePicker()
            Me.AceptarSimpleButton = New DevExpress.XtraEditors.SimpleButton()
            Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
            Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
            Me.ErroresTextBox = New System.Windows.Forms.TextBox()
            CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.ClientPanel.SuspendLayout()
            Me.FiltroPanel.SuspendLayout()
            Me.SuspendLayout()
            '
            'FiltroPanel
            '
            Me.FiltroPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.FhaInicialLabel, Me.FhaInicialDateTimePicker, Me.FhaFinalLabel, Me.FhaFinalDateTimePicker, Me.AceptarSimpleButton})
            Me.FiltroPanel.Dock = System.Windows.Forms.DockStyle.Top
            Me.FiltroPanel.Height = 44
            Me.FiltroPanel.Name = "FiltroPanel"
            Me.FhaInicialLabel.AutoSize = True
            Me.FhaInicialLabel.Location = New System.Drawing.Point(10, 15)
            Me.FhaInicialLabel.Name = "FhaInicialLabel"
            Me.FhaInicialLabel.Text = "Fecha inicial"
            Me.FhaInicialDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Short
            Me.FhaInicialDateTimePicker.Location = New System.Drawing.Point(90, 11)
            Me.FhaInicialDateTimePicker.Name = "FhaInicialDateTimePicker"
            Me.FhaInicialDateTimePicker.Size = New System.Drawing.Size(110, 20)
            Me.FhaFinalLabel.AutoSize = True
            Me.FhaFinalLabel.Location = New System.Drawing.Point(215, 15)
            Me.FhaFinalLabel.Name = "FhaFinalLabel"
            Me.FhaFinalLabel.Text = "Fecha final"
            Me.FhaFinalDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Short
            Me.FhaFinalDateTimePicker.Location = New System.Drawing.Point(290, 11)
            Me.FhaFinalDateTimePicker.Name = "FhaFinalDateTimePicker"
            Me.FhaFinalDateTimePicker.Size = New System.Drawing.Size(110, 20)
            Me.AceptarSimpleButton.Location = New System.Drawing.Point(415, 9)
            Me.AceptarSimpleButton.Name = "AceptarSimpleButton"
            Me.AceptarSimpleButton.Size = New System.Drawing.Size(90, 25)
            Me.AceptarSimpleButton.Text = "Aceptar"
            '
            'GridControl1 (import results)
            '
            Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GridControl1.MainView = Me.GridView1
            Me.GridControl1.MenuManager = Me.RibbonControl
            Me.GridControl1.Name = "GridControl1"
            Me.GridControl1.Size = New System.Drawing.Size(727, 260)
            Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
            Me.GridView1.GridControl = Me.GridControl1
            Me.GridView1.Name = "GridView1"
            Me.GridView1.OptionsBehavior.ReadOnly = True
            '
            'ErroresTextBox
            '
            Me.ErroresTextBox.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.ErroresTextBox.ForeColor = System.Drawing.Color.DarkRed
            Me.ErroresTextBox.Height = 70
            Me.ErroresTextBox.Multiline = True
            Me.ErroresTextBox.Name = "ErroresTextBox"
            Me.ErroresTextBox.ReadOnly = True
            Me.ErroresTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Me.ErroresTextBox.Visible = False
            '
            'ClientPanel
            '
            Me.ClientPanel.Controls.Add(Me.GridControl1)
            Me.ClientPanel.Controls.Add(Me.ErroresTextBox)
            Me.ClientPanel.Controls.Add(Me.FiltroPanel)
            '
            'ImportRunForm
            '
            Me.ClientSize = New System.Drawing.Size(727, 450)
            Me.Name = "ImportRunForm"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Importar comprobantes del ERP"
            CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.FiltroPanel.ResumeLayout(False)
            Me.FiltroPanel.PerformLayout()
            Me.ClientPanel.ResumeLayout(False)
            Me.ResumeLayout(False)
        End Sub

        Friend WithEvents FiltroPanel As System.Windows.Forms.Panel
        Friend WithEvents FhaInicialLabel As System.Windows.Forms.Label
        Friend WithEvents FhaInicialDateTimePicker As System.Windows.Forms.DateTimePicker
        Friend WithEvents FhaFinalLabel As System.Windows.Forms.Label
        Friend WithEvents FhaFinalDateTimePicker As System.Windows.Forms.DateTimePicker
        Friend WithEvents AceptarSimpleButton As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
        Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
        Friend WithEvents ErroresTextBox As System.Windows.Forms.TextBox
    End Class
End Namespace
