' Stand-in for the framework's grid helpers: check-mark row selection, the value prompt, Excel export and the loading splash.
Imports System.IO
Imports System.Xml
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

Namespace LORVAVEX.MINETRA.WinForms.Common
    ' Adds a check column to a GridView; checked rows are kept in the order they were checked.
    Public Class GridCheckMarksSelection
        Private Const ColName = "CheckMarkSelection"
        Private ReadOnly _view As GridView
        Private ReadOnly _rows As New List(Of DataRow)

        Public Sub New(view As GridView)
            _view = view
            AddHandler view.DisplayRebuilt, Sub() AddColumn()
            AddHandler view.Display.CellContentClick, Sub(s, e)
                                                          If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso view.Display.Columns(e.ColumnIndex).Name = ColName Then SelectRow(e.RowIndex, Not IsRowSelected(e.RowIndex))
                                                      End Sub
            AddHandler view.Display.DataBindingComplete, Sub() ShowChecks()
            AddColumn()
        End Sub

        Private Sub AddColumn()
            If _view.Display.Columns.Contains(ColName) Then Return
            _view.Display.Columns.Insert(0, New DataGridViewCheckBoxColumn With {.Name = ColName, .HeaderText = "", .Width = 30, .ReadOnly = True,
                                         .AutoSizeMode = DataGridViewAutoSizeColumnMode.None})
            ShowChecks()
        End Sub

        Public ReadOnly Property SelectedCount As Integer
            Get
                Return _rows.Count
            End Get
        End Property

        Public Function GetSelectedRow(index As Integer) As Object
            Return _rows(index)
        End Function

        Public Function IsRowSelected(rowHandle As Integer) As Boolean
            Return _rows.Contains(_view.GetDataRow(rowHandle))
        End Function

        Public Sub SelectRow(rowHandle As Integer, [select] As Boolean)
            Dim r = _view.GetDataRow(rowHandle)
            If r Is Nothing Then Return
            If [select] AndAlso Not _rows.Contains(r) Then _rows.Add(r)
            If Not [select] Then _rows.Remove(r)
            ShowChecks()
        End Sub

        Public Sub ClearSelection()
            _rows.Clear()
            ShowChecks()
        End Sub

        Private Sub ShowChecks()
            If Not _view.Display.Columns.Contains(ColName) Then Return
            For Each r As DataGridViewRow In _view.Display.Rows
                r.Cells(ColName).Value = IsRowSelected(r.Index)
            Next
        End Sub
    End Class

    ' Asks for one value; OK hands the typed text back through value.
    Public Class CLS_Prompt
        Public Shared Function Show(caption As String, label As String, ByRef value As Object) As DialogResult
            Using f As New Form With {.Text = caption, .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen,
                                      .ClientSize = New Size(320, 100), .MinimizeBox = False, .MaximizeBox = False}
                Dim box As New TextBox With {.Location = New Point(12, 32), .Width = 296, .Text = If(TypeOf value Is String, CStr(value), "")}
                Dim ok As New Button With {.Text = "Aceptar", .DialogResult = DialogResult.OK, .Location = New Point(152, 64)}
                Dim cancel As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Location = New Point(233, 64)}
                f.Controls.AddRange({New Label With {.Text = label, .Location = New Point(12, 10), .AutoSize = True}, box, ok, cancel})
                f.AcceptButton = ok
                f.CancelButton = cancel
                Dim r = f.ShowDialog()
                If r = DialogResult.OK Then value = box.Text
                Return r
            End Using
        End Function
    End Class
End Namespace

Namespace LORVAVEX.MINETRA.WinForms.Common.Classes
    Public Class CLS_Excel
        Private Const Ns = "urn:schemas-microsoft-com:office:spreadsheet"

        ' Writes the grid's visible columns and rows as an Excel 2003 XML workbook in the temp folder, then opens it if a program is registered.
        Public Shared Sub ExportAndOpenExcelFile(grid As GridControl)
            Dim view = DirectCast(grid.MainView, GridView)
            Dim cols = view.Columns.Where(Function(c) c.Visible).OrderBy(Function(c) If(c.VisibleIndex < 0, Integer.MaxValue, c.VisibleIndex)).ToList()
            Dim file = Path.Combine(Path.GetTempPath(), $"{grid.Name}_{Now:yyyyMMdd_HHmmss_fff}.xls")
            Using w = XmlWriter.Create(file, New XmlWriterSettings With {.Indent = True})
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("", "Workbook", Ns)
                w.WriteAttributeString("xmlns", "ss", Nothing, Ns)
                w.WriteStartElement("", "Styles", Ns)
                w.WriteStartElement("", "Style", Ns) : w.WriteAttributeString("ss", "ID", Ns, "h")
                w.WriteStartElement("", "Font", Ns) : w.WriteAttributeString("ss", "Bold", Ns, "1") : w.WriteEndElement() : w.WriteEndElement()
                w.WriteStartElement("", "Style", Ns) : w.WriteAttributeString("ss", "ID", Ns, "d")
                w.WriteStartElement("", "NumberFormat", Ns) : w.WriteAttributeString("ss", "Format", Ns, "General Date") : w.WriteEndElement() : w.WriteEndElement()
                w.WriteEndElement()
                w.WriteStartElement("", "Worksheet", Ns) : w.WriteAttributeString("ss", "Name", Ns, "Hoja1")
                w.WriteStartElement("", "Table", Ns)
                w.WriteStartElement("", "Row", Ns)
                For Each c In cols
                    WriteCell(w, If(String.IsNullOrEmpty(c.Caption), c.FieldName, c.Caption), "h")
                Next
                w.WriteEndElement()
                For i = 0 To view.RowCount - 1
                    w.WriteStartElement("", "Row", Ns)
                    For Each c In cols
                        WriteCell(w, view.GetRowCellValue(i, c.FieldName), Nothing)
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndDocument()
            End Using
            Try
                Process.Start(file)
            Catch ex As Exception
                ' No program registered for the file: it stays written.
            End Try
        End Sub

        Private Shared Sub WriteCell(w As XmlWriter, v As Object, style As String)
            w.WriteStartElement("", "Cell", Ns)
            If TypeOf v Is Date Then style = "d"
            If style IsNot Nothing Then w.WriteAttributeString("ss", "StyleID", Ns, style)
            If v IsNot Nothing AndAlso Not IsDBNull(v) Then
                Dim kind = "String", text = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
                Select Case System.Type.GetTypeCode(v.GetType())
                    Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Decimal, TypeCode.Double, TypeCode.Single
                        kind = "Number"
                    Case TypeCode.DateTime
                        kind = "DateTime" : text = CDate(v).ToString("yyyy-MM-ddTHH:mm:ss")
                    Case TypeCode.Boolean
                        kind = "Boolean" : text = If(CBool(v), "1", "0")
                End Select
                w.WriteStartElement("", "Data", Ns) : w.WriteAttributeString("ss", "Type", Ns, kind) : w.WriteString(text) : w.WriteEndElement()
            End If
            w.WriteEndElement()
        End Sub
    End Class
End Namespace

Namespace LORVAVEX.PROCNASA.Controls
    ' "Please wait" box over its form: caption, description and a bar (moving for the spinner, or the value set).
    Public Class CTRL_LoadingSplash
        Public Enum eLoadingType
            Spinner
            ProgressBar
        End Enum
        Private ReadOnly _owner As Form
        Private ReadOnly _panel As New Panel With {.Size = New Size(320, 96), .BorderStyle = BorderStyle.FixedSingle, .BackColor = Color.White, .Visible = False}
        Private ReadOnly _caption As New Label With {.Location = New Point(10, 8), .Size = New Size(300, 20)}
        Private ReadOnly _desc As New Label With {.Location = New Point(10, 32), .Size = New Size(300, 20)}
        Private ReadOnly _bar As New ProgressBar With {.Location = New Point(10, 60), .Size = New Size(298, 20)}

        Public Sub New(owner As Form, type As eLoadingType, align As DevExpress.Utils.HorzAlignment)
            _owner = owner
            _caption.Font = New Font(_caption.Font, FontStyle.Bold)
            _bar.Style = If(type = eLoadingType.Spinner, ProgressBarStyle.Marquee, ProgressBarStyle.Continuous)
            _panel.Controls.AddRange({_caption, _desc, _bar})
        End Sub

        Private Sub Run(a As Action)
            If _owner.InvokeRequired Then _owner.Invoke(a) Else a()
        End Sub

        Public Sub Show(caption As String, description As String)
            Run(Sub()
                    _caption.Text = caption
                    _desc.Text = description
                    If _panel.Parent Is Nothing Then _owner.Controls.Add(_panel)
                    _panel.Location = New Point((_owner.ClientSize.Width - _panel.Width) \ 2, (_owner.ClientSize.Height - _panel.Height) \ 2)
                    _panel.Visible = True
                    _panel.BringToFront()
                    _panel.Refresh()
                End Sub)
        End Sub

        Public Sub Hide()
            Run(Sub() _panel.Visible = False)
        End Sub

        Public Sub SetProgressValue(value As Integer)
            Run(Sub()
                    _bar.Style = ProgressBarStyle.Continuous
                    _bar.Value = Math.Max(_bar.Minimum, Math.Min(_bar.Maximum, value))
                    _bar.Refresh()
                End Sub)
        End Sub
    End Class
End Namespace
