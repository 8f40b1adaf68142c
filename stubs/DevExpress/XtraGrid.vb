' Stand-in for DevExpress.XtraGrid: a grid control whose views show a DataTable's rows in a DataGridView.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid
    Public Enum ColumnGroupInterval
        [Default]
        Value
        [Date]
        DateMonth
        DateYear
        DateRange
        Alphabetical
        DisplayText
    End Enum

    Public Class GridLevelNode
        Public Property LevelTemplate As BaseView
        Public Property RelationName As String = ""
    End Class

    Public Class GridLevelTree
        Public ReadOnly Property Nodes As New List(Of GridLevelNode)
    End Class

    ' Shows MainView filling the control; a level node's template view below shows the focused row's child rows.
    Public Class GridControl
        Inherits Panel
        Implements ISupportInitialize
        Private _main As BaseView, _source As Object

        Public Property MenuManager As Object
        Public ReadOnly Property ViewCollection As New List(Of BaseView)
        Public ReadOnly Property RepositoryItems As New List(Of RepositoryItem)
        Public ReadOnly Property LevelTree As New GridLevelTree

        Public Property MainView As BaseView
            Get
                Return _main
            End Get
            Set(value As BaseView)
                If _main IsNot Nothing Then RemoveHandler MainViewGrid.FocusedRowChanged, AddressOf ShowDetail
                _main = value
                If MainViewGrid IsNot Nothing Then AddHandler MainViewGrid.FocusedRowChanged, AddressOf ShowDetail
                Arrange()
            End Set
        End Property

        Private ReadOnly Property MainViewGrid As GridView
            Get
                Return TryCast(_main, GridView)
            End Get
        End Property

        Public Property DataSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                _source = value
                If MainViewGrid IsNot Nothing Then MainViewGrid.SetData(value)
                ShowDetail(Me, System.EventArgs.Empty)
            End Set
        End Property

        Private Function DetailNode() As GridLevelNode
            Return LevelTree.Nodes.FirstOrDefault(Function(n) TypeOf n.LevelTemplate Is GridView)
        End Function

        ''' <summary>
        ''' Puts the detail view of the first level node with a GridView template under the main
        ''' view, behind a splitter, and fills it with the focused master row's child rows;
        ''' DevExpress instead opens detail views inside the expanded master rows.
        ''' </summary>
        Private Sub Arrange()
            Controls.Clear()
            If MainViewGrid Is Nothing Then Return
            Controls.Add(MainViewGrid.Display)
            Dim node = DetailNode()
            If node IsNot Nothing Then
                Dim d = DirectCast(node.LevelTemplate, GridView).Display
                d.Dock = DockStyle.Bottom
                d.Height = Math.Max(80, Height \ 3)
                Controls.Add(New Splitter With {.Dock = DockStyle.Bottom})
                Controls.Add(d)
            End If
        End Sub

        Private Sub ShowDetail(sender As Object, e As System.EventArgs)
            Dim node = DetailNode()
            If node Is Nothing OrElse MainViewGrid Is Nothing Then Return
            Dim row = MainViewGrid.GetDataRow(MainViewGrid.FocusedRowHandle)
            Dim child As DataView = Nothing
            If row IsNot Nothing AndAlso row.Table.ChildRelations.Contains(node.RelationName) Then
                child = MainViewGrid.DataRowView(MainViewGrid.FocusedRowHandle).CreateChildView(node.RelationName)
            End If
            DirectCast(node.LevelTemplate, GridView).SetData(child)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Arrange()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base
    Public Class BaseView
        Inherits Component
        Public Property Name As String = ""
        Public Property GridControl As GridControl
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid
    Public Enum DrawFocusRectStyle
        None
        CellFocus
        RowFocus
        RowFullFocus
    End Enum

    ''' <summary>
    ''' ShowFooter and ShowGroupPanel are never read, so this stub draws neither a footer nor a
    ''' group panel, both of which DevExpress shows when they are true.
    ''' </summary>
    Public Class GridOptionsView
        Public Property ShowFooter As Boolean
        Public Property ColumnAutoWidth As Boolean = True
        Public Property ShowGroupPanel As Boolean = True
    End Class

    Public Class GridOptionsBehavior
        Public Property [ReadOnly] As Boolean
        Public Property Editable As Boolean = True
    End Class

    Public Class GridOptionsPrint
        Public Property AutoWidth As Boolean = True
    End Class

    Public Class GridViewAppearances
        Public ReadOnly Property Row As New AppearanceObject
    End Class

    Public Class GridColumnCollection
        Inherits Collection(Of GridColumn)
        Private ReadOnly _view As GridView
        Friend Sub New(view As GridView)
            _view = view
        End Sub
        Public Sub AddRange(cols As GridColumn())
            For Each c In cols : Add(c) : Next
        End Sub
        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                Return Me.FirstOrDefault(Function(c) String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            item.View = _view
            MyBase.InsertItem(index, item)
            _view.Rebuild()
        End Sub
    End Class

    ' Rows of the bound DataTable/DataView, shown with the visible columns in VisibleIndex order.
    Public Class GridView
        Inherits BaseView
        Implements ISupportInitialize
        Private _rows As DataView
        Private _focused As Integer = -1
        Private _init As Boolean

        Public Sub New()
            Columns = New GridColumnCollection(Me)
            AddHandler Display.CurrentCellChanged, Sub()
                                                        If Display.CurrentRow IsNot Nothing AndAlso Display.CurrentRow.Index <> _focused Then
                                                            _focused = Display.CurrentRow.Index
                                                            RaiseEvent FocusedRowChanged(Me, System.EventArgs.Empty)
                                                        End If
                                                    End Sub
            AddHandler Display.DataError, Sub(s, e) e.ThrowException = False
            AddHandler Display.CellFormatting, Sub(s, e)
                                                    If TypeOf Display.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn AndAlso e.Value IsNot Nothing AndAlso Not TypeOf e.Value Is Boolean Then
                                                        e.Value = Not IsDBNull(e.Value) AndAlso e.Value.ToString() <> "" AndAlso e.Value.ToString() <> "0" AndAlso Not e.Value.ToString().Equals("False", StringComparison.OrdinalIgnoreCase)
                                                    End If
                                                End Sub
        End Sub

        ''' <summary>The Windows Forms grid that shows this view.</summary>
        Public ReadOnly Property Display As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersWidth = 24}
        ''' <summary>Raised after the shown columns are rebuilt.</summary>
        Public Event DisplayRebuilt As EventHandler
        Public Event FocusedRowChanged As EventHandler

        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property OptionsView As New GridOptionsView
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior
        Public ReadOnly Property OptionsPrint As New GridOptionsPrint
        ''' <summary>
        ''' Appearance.Row, FocusRectStyle and OptionsPrint are never applied to the DataGridView
        ''' here, while DevExpress uses them for row styling, the focus frame and printing.
        ''' </summary>
        Public ReadOnly Property Appearance As New GridViewAppearances
        Public Property FocusRectStyle As DrawFocusRectStyle
        ''' <summary>
        ''' GroupCount, like GridColumn.GroupInterval, is never read, so rows are never grouped
        ''' here, whereas in DevExpress a GroupCount of N groups the rows by the first N sorted
        ''' columns.
        ''' </summary>
        Public Property GroupCount As Integer
        ''' <summary>
        ''' Read only in SetData, so sort entries added after the data is bound take effect only at
        ''' the next SetData, while DevExpress re-sorts at once; entries whose field is not in the
        ''' table are skipped.
        ''' </summary>
        Public ReadOnly Property SortInfo As New List(Of GridColumnSortInfo)

        Friend Sub SetData(source As Object)
            Dim t = TryCast(source, DataTable)
            _rows = If(TryCast(source, DataView), If(t Is Nothing, Nothing, New DataView(t)))
            If _rows IsNot Nothing Then
                If Columns.Count = 0 Then
                    _init = True
                    Dim i = 0
                    For Each dc As DataColumn In _rows.Table.Columns
                        Columns.Add(New GridColumn With {.FieldName = dc.ColumnName, .Caption = dc.Caption, .Name = "col" & dc.ColumnName, .VisibleIndex = i})
                        i += 1
                    Next
                    _init = False
                End If
                _rows.Sort = String.Join(", ", SortInfo.Where(Function(s) _rows.Table.Columns.Contains(s.Column.FieldName)).
                    Select(Function(s) "[" & s.Column.FieldName & "]" & If(s.SortOrder = DevExpress.Data.ColumnSortOrder.Descending, " DESC", "")))
            End If
            _focused = If(RowCount > 0, 0, -1)
            Rebuild()
            RaiseEvent FocusedRowChanged(Me, System.EventArgs.Empty)
        End Sub

        Friend Sub Rebuild()
            If _init Then Return
            Display.DataSource = Nothing
            Display.Columns.Clear()
            For Each c In Columns.Where(Function(x) x.Visible).OrderBy(Function(x) If(x.VisibleIndex < 0, Integer.MaxValue, x.VisibleIndex)).ToList()
                Dim isCheck = TypeOf c.ColumnEdit Is RepositoryItemCheckEdit OrElse
                    (_rows IsNot Nothing AndAlso _rows.Table.Columns.Contains(c.FieldName) AndAlso _rows.Table.Columns(c.FieldName).DataType Is GetType(Boolean))
                Dim col As DataGridViewColumn = If(isCheck, New DataGridViewCheckBoxColumn(), New DataGridViewTextBoxColumn())
                col.DataPropertyName = c.FieldName
                col.Name = c.FieldName
                col.HeaderText = If(String.IsNullOrEmpty(c.Caption), c.FieldName, c.Caption)
                col.ReadOnly = c.OptionsColumn.ReadOnly OrElse Not c.OptionsColumn.AllowEdit
                If c.Width > 0 Then col.Width = c.Width
                Display.Columns.Add(col)
            Next
            Display.ReadOnly = OptionsBehavior.ReadOnly OrElse Not OptionsBehavior.Editable
            Display.AutoSizeColumnsMode = If(OptionsView.ColumnAutoWidth, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
            Display.DataSource = _rows
            RaiseEvent DisplayRebuilt(Me, System.EventArgs.Empty)
        End Sub

        Public ReadOnly Property RowCount As Integer
            Get
                Return If(_rows Is Nothing, 0, _rows.Count)
            End Get
        End Property

        ''' <summary>
        ''' The setter raises FocusedRowChanged even when the handle is unchanged, while DevExpress
        ''' raises it only when the focused row actually changes.
        ''' </summary>
        Public Property FocusedRowHandle As Integer
            Get
                Return _focused
            End Get
            Set(value As Integer)
                _focused = value
                If value >= 0 AndAlso value < Display.Rows.Count AndAlso Display.Columns.Count > 0 Then
                    Display.CurrentCell = Display.Rows(value).Cells(Display.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
                End If
                RaiseEvent FocusedRowChanged(Me, System.EventArgs.Empty)
            End Set
        End Property

        Friend Function DataRowView(handle As Integer) As DataRowView
            Return If(handle >= 0 AndAlso handle < RowCount, _rows(handle), Nothing)
        End Function

        Public Function GetDataRow(rowHandle As Integer) As DataRow
            Dim r = DataRowView(rowHandle)
            Return If(r Is Nothing, Nothing, r.Row)
        End Function

        Public Function GetRowCellValue(rowHandle As Integer, fieldName As String) As Object
            Dim r = GetDataRow(rowHandle)
            If r Is Nothing OrElse Not r.Table.Columns.Contains(fieldName) Then Return Nothing
            Return r(fieldName)
        End Function

        Public Function GetFocusedRowCellValue(fieldName As String) As Object
            Return GetRowCellValue(_focused, fieldName)
        End Function

        Public Sub BestFitColumns()
            Display.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = False
            Rebuild()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Columns
    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property [ReadOnly] As Boolean
    End Class

    Public Class GridColumn
        Inherits Component
        Friend View As GridView
        Private _visible As Boolean, _index As Integer = -1, _edit As RepositoryItem

        Public Property Caption As String = ""
        Public Property FieldName As String = ""
        Public Property Name As String = ""
        Public Property Width As Integer
        Public Property GroupInterval As ColumnGroupInterval
        Public ReadOnly Property OptionsColumn As New OptionsColumn

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Changed()
            End Set
        End Property
        Public Property VisibleIndex As Integer
            Get
                Return _index
            End Get
            Set(value As Integer)
                _index = value : _visible = value >= 0 : Changed()
            End Set
        End Property
        Public Property ColumnEdit As RepositoryItem
            Get
                Return _edit
            End Get
            Set(value As RepositoryItem)
                _edit = value : Changed()
            End Set
        End Property
        Private Sub Changed()
            If View IsNot Nothing Then View.Rebuild()
        End Sub
    End Class

    Public Class GridColumnSortInfo
        Public Sub New(column As GridColumn, sortOrder As DevExpress.Data.ColumnSortOrder)
            Me.Column = column : Me.SortOrder = sortOrder
        End Sub
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property SortOrder As DevExpress.Data.ColumnSortOrder
    End Class
End Namespace
