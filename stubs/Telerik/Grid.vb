' Stand-in for Telerik WinControls (a commercial UI library that can't be had), written over
' System.Windows.Forms: the grid. RadGridView is a DataGridView that selects whole rows; its
' columns are DataGridViewColumns with text, image or button cells; command (button) cells raise
' CommandCellClick with the clicked row; SaveLayout and LoadLayout keep the columns' widths,
' order and visibility in an XML file.
Imports System.Globalization
Imports System.Xml.Linq
Imports Telerik.WinControls

Namespace Telerik.WinControls.UI

    Public Class GridViewCellEventArgs
        Inherits EventArgs

        Public Sub New(row As DataGridViewRow, column As DataGridViewColumn)
            Me.Row = row
            Me.Column = column
        End Sub

        ''' <summary>The row (its DataBoundItem is the bound object), or Nothing for a header.</summary>
        Public ReadOnly Property Row As DataGridViewRow
        Public ReadOnly Property Column As DataGridViewColumn
    End Class

    Public Delegate Sub GridViewCellEventHandler(sender As Object, e As GridViewCellEventArgs)

    Public Class GridViewCollectionChangedEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub GridViewCollectionChangedEventHandler(sender As Object, e As GridViewCollectionChangedEventArgs)

    Public Class ContextMenuOpeningEventArgs
        Inherits CancelEventArgs

        Public Sub New(provider As Object, menu As RadDropDownMenu)
            ContextMenuProvider = provider
            ContextMenu = menu
        End Sub

        ''' <summary>The element right-clicked: a GridDataCellElement for a data cell.</summary>
        Public ReadOnly Property ContextMenuProvider As Object
        ''' <summary>The menu that will be shown; Nothing shows none.</summary>
        Public Property ContextMenu As RadDropDownMenu
    End Class

    Public Delegate Sub ContextMenuOpeningEventHandler(sender As Object, e As ContextMenuOpeningEventArgs)

    ''' <summary>A cell of the grid, by its column and its row index.</summary>
    Public Class GridDataCellElement
        Protected ReadOnly Grid As RadGridView
        Private ReadOnly _rowIndex As Integer

        Friend Sub New(grid As RadGridView, rowIndex As Integer, column As DataGridViewColumn)
            Me.Grid = grid
            _rowIndex = rowIndex
            ColumnInfo = column
        End Sub

        Public ReadOnly Property ColumnInfo As DataGridViewColumn

        ''' <summary>The row now at the cell's place, or Nothing once there is none.</summary>
        Public ReadOnly Property RowInfo As DataGridViewRow
            Get
                Return If(_rowIndex < Grid.Rows.Count, Grid.Rows(_rowIndex), Nothing)
            End Get
        End Property

        Public Property Tag As Object
    End Class

    ''' <summary>
    ''' A button cell. A disabled one is greyed and its clicks are ignored. RadPropertyChanged is
    ''' raised when Enabled changes and when the grid's rows change, so its row may be another.
    ''' </summary>
    Public Class GridCommandCellElement
        Inherits GridDataCellElement

        Private _enabled As Boolean = True

        Public Event RadPropertyChanged As RadPropertyChangedEventHandler

        Friend Sub New(grid As RadGridView, rowIndex As Integer, column As DataGridViewColumn)
            MyBase.New(grid, rowIndex, column)
        End Sub

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                If value = _enabled Then Return
                _enabled = value
                Grid.Invalidate()
                OnPropertyChanged()
            End Set
        End Property

        Friend Sub OnPropertyChanged()
            RaiseEvent RadPropertyChanged(Me, New RadPropertyChangedEventArgs())
        End Sub
    End Class

    Public Enum ConditionTypes
        NotEqual
        Greater
        Less
        LessOrEqual
        DoesNotContain
    End Enum

    ''' <summary>
    ''' Colours a cell (or its whole row) whose value meets the condition against TValue1: numbers
    ''' are compared as numbers, anything else as text.
    ''' </summary>
    Public Class ConditionalFormattingObject
        Public Property Name As String
        Public Property ConditionType As ConditionTypes
        Public Property TValue1 As String
        Public Property CellBackColor As Color
        Public Property ApplyToRow As Boolean

        Friend Function Matches(value As Object) As Boolean
            Dim text As String = If(value Is Nothing OrElse TypeOf value Is DBNull, "", Convert.ToString(value, CultureInfo.InvariantCulture))
            Dim threshold As String = If(TValue1, "")
            If ConditionType = ConditionTypes.DoesNotContain Then Return Not text.Contains(threshold)
            Dim a, b As Double
            Dim cmp As Integer
            If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, a) AndAlso Double.TryParse(threshold, NumberStyles.Float, CultureInfo.InvariantCulture, b) Then
                cmp = a.CompareTo(b)
            Else
                cmp = String.Compare(text, threshold, StringComparison.CurrentCulture)
            End If
            Select Case ConditionType
                Case ConditionTypes.Greater : Return cmp > 0
                Case ConditionTypes.Less : Return cmp < 0
                Case ConditionTypes.LessOrEqual : Return cmp <= 0
                Case Else : Return cmp <> 0
            End Select
        End Function
    End Class

    ''' <summary>
    ''' A bound column. FieldName is the bound property; FormatString is a composite format such
    ''' as "{0:N2}"; MaxWidth caps the width (0: no cap).
    ''' </summary>
    Public MustInherit Class GridViewDataColumn
        Inherits DataGridViewColumn

        Protected Sub New(cellTemplate As DataGridViewCell)
            MyBase.New(cellTemplate)
        End Sub

        Public Property FieldName As String
            Get
                Return DataPropertyName
            End Get
            Set(value As String)
                DataPropertyName = value
            End Set
        End Property

        Public Property MinWidth As Integer
            Get
                Return MinimumWidth
            End Get
            Set(value As Integer)
                MinimumWidth = Math.Max(2, value)
            End Set
        End Property

        Public Property MaxWidth As Integer

        Public Property TextAlignment As ContentAlignment
            Get
                Return CType(DefaultCellStyle.Alignment, ContentAlignment)
            End Get
            Set(value As ContentAlignment)
                DefaultCellStyle.Alignment = CType(value, DataGridViewContentAlignment)
            End Set
        End Property

        Public Property HeaderTextAlignment As ContentAlignment
            Get
                Return CType(HeaderCell.Style.Alignment, ContentAlignment)
            End Get
            Set(value As ContentAlignment)
                HeaderCell.Style.Alignment = CType(value, DataGridViewContentAlignment)
            End Set
        End Property

        Public Property FormatString As String

        Public Property DataType As Type
            Get
                Return ValueType
            End Get
            Set(value As Type)
                ValueType = value
            End Set
        End Property

        ''' <summary>Rows keep the grid's height, so this is kept only.</summary>
        Public Property RowSpan As Integer

        Public ReadOnly Property ConditionalFormattingObjectList As New List(Of ConditionalFormattingObject)

        Friend Sub CapWidth()
            If MaxWidth > 0 AndAlso Width > MaxWidth Then Width = MaxWidth
        End Sub
    End Class

    Public Class GridViewTextBoxColumn
        Inherits GridViewDataColumn

        Public Sub New()
            MyBase.New(New DataGridViewTextBoxCell())
            SortMode = DataGridViewColumnSortMode.Automatic
        End Sub
    End Class

    Public Class GridViewDecimalColumn
        Inherits GridViewDataColumn

        Public Sub New()
            MyBase.New(New DataGridViewTextBoxCell())
            SortMode = DataGridViewColumnSortMode.Automatic
            ValueType = GetType(Decimal)
        End Sub
    End Class

    Public Class GridViewImageColumn
        Inherits GridViewDataColumn

        Public Sub New()
            MyBase.New(New DataGridViewImageCell())
        End Sub
    End Class

    ''' <summary>A button column; with UseDefaultText every button shows DefaultText.</summary>
    Public Class GridViewCommandColumn
        Inherits GridViewDataColumn

        Public Sub New()
            MyBase.New(New DataGridViewButtonCell())
        End Sub

        Public Property DefaultText As String
        Public Property UseDefaultText As Boolean
    End Class

    Public Enum RadSortOrder
        Ascending
        Descending
    End Enum

    Public Class GridSortField
        Public Property FieldName As String
        Public Property SortOrder As RadSortOrder
    End Class

    ''' <summary>
    ''' The grid's settings, over the DataGridView's own. Grouping, drag-to-group, the column
    ''' chooser, header menus and the filter row are features the DataGridView lacks, so those
    ''' flags are kept only.
    ''' </summary>
    Public Class MasterGridViewTemplate
        Implements ISupportInitialize

        Private ReadOnly _grid As RadGridView

        Friend Sub New(grid As RadGridView)
            _grid = grid
        End Sub

        Public ReadOnly Property Columns As DataGridViewColumnCollection
            Get
                Return _grid.Columns
            End Get
        End Property

        Public Property DataSource As Object
            Get
                Return _grid.DataSource
            End Get
            Set(value As Object)
                _grid.DataSource = value
            End Set
        End Property

        Public Property AutoGenerateColumns As Boolean
            Get
                Return _grid.AutoGenerateColumns
            End Get
            Set(value As Boolean)
                _grid.AutoGenerateColumns = value
            End Set
        End Property

        Public Property AllowAddNewRow As Boolean
            Get
                Return _grid.AllowUserToAddRows
            End Get
            Set(value As Boolean)
                _grid.AllowUserToAddRows = value
            End Set
        End Property

        Public Property AllowDeleteRow As Boolean
            Get
                Return _grid.AllowUserToDeleteRows
            End Get
            Set(value As Boolean)
                _grid.AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property AllowEditRow As Boolean
            Get
                Return Not _grid.ReadOnly
            End Get
            Set(value As Boolean)
                _grid.ReadOnly = Not value
            End Set
        End Property

        Public Property AllowColumnReorder As Boolean
            Get
                Return _grid.AllowUserToOrderColumns
            End Get
            Set(value As Boolean)
                _grid.AllowUserToOrderColumns = value
            End Set
        End Property

        Public Property AllowColumnResize As Boolean
            Get
                Return _grid.AllowUserToResizeColumns
            End Get
            Set(value As Boolean)
                _grid.AllowUserToResizeColumns = value
            End Set
        End Property

        Public Property AllowRowResize As Boolean
            Get
                Return _grid.AllowUserToResizeRows
            End Get
            Set(value As Boolean)
                _grid.AllowUserToResizeRows = value
            End Set
        End Property

        Public Property ShowColumnHeaders As Boolean
            Get
                Return _grid.ColumnHeadersVisible
            End Get
            Set(value As Boolean)
                _grid.ColumnHeadersVisible = value
            End Set
        End Property

        Public Property ShowRowHeaderColumn As Boolean
            Get
                Return _grid.RowHeadersVisible
            End Get
            Set(value As Boolean)
                _grid.RowHeadersVisible = value
            End Set
        End Property

        ''' <summary>Whether clicking a column header sorts by it.</summary>
        Public Property EnableSorting As Boolean
            Get
                Return _grid.EnableSorting
            End Get
            Set(value As Boolean)
                _grid.EnableSorting = value
                For Each c As DataGridViewColumn In _grid.Columns
                    _grid.ApplySortMode(c)
                Next
            End Set
        End Property

        ''' <summary>Whether right-clicking a data cell opens a context menu.</summary>
        Public Property AllowCellContextMenu As Boolean = True

        Public Property EnableGrouping As Boolean = True
        Public Property AllowDragToGroup As Boolean = True
        Public Property AllowColumnChooser As Boolean = True
        Public Property AllowColumnHeaderContextMenu As Boolean = True
        Public Property ShowFilteringRow As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadGridView
        Inherits DataGridView

        Private ReadOnly _template As MasterGridViewTemplate
        Private ReadOnly _commandCells As New Dictionary(Of Point, GridCommandCellElement)
        Private _boundSource As BindingSource
        Private _boundList As IBindingList
        Private _horizontalScroll As Integer
        Friend EnableSorting As Boolean = True

        ''' <summary>A command cell was clicked: the sender is its GridCommandCellElement, e a GridViewCellEventArgs.</summary>
        Public Event CommandCellClick As EventHandler
        Public Shadows Event CellDoubleClick As GridViewCellEventHandler
        Public Event ContextMenuOpening As ContextMenuOpeningEventHandler
        ''' <summary>Rows were added or removed, or the bound list was reset.</summary>
        Public Event RowsChanged As GridViewCollectionChangedEventHandler

        Public Sub New()
            _template = New MasterGridViewTemplate(Me)
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            MultiSelect = False
            BackgroundColor = SystemColors.Window
            AddHandler HorizontalScrollBar.Scroll, Sub(sender, e) _horizontalScroll = e.NewValue
        End Sub

        Public ReadOnly Property MasterTemplate As MasterGridViewTemplate
            Get
                Return _template
            End Get
        End Property

        ''' <summary>The older name of MasterTemplate.</summary>
        Public ReadOnly Property MasterGridViewTemplate As MasterGridViewTemplate
            Get
                Return _template
            End Get
        End Property

        Public ReadOnly Property RootElement As New RootRadElement()

        ''' <summary>
        ''' A disposed grid leaves its list, as the Telerik grid does: Mono's would go on taking the
        ''' list's changes and paint a window that no longer exists.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then DataSource = Nothing
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' A bound list's changes raise RowsChanged (Mono adds bound rows without RowsAdded).
        ''' </summary>
        Protected Overrides Sub OnDataSourceChanged(e As EventArgs)
            MyBase.OnDataSourceChanged(e)
            If _boundSource IsNot Nothing Then RemoveHandler _boundSource.DataSourceChanged, AddressOf Rebind
            If _boundList IsNot Nothing Then RemoveHandler _boundList.ListChanged, AddressOf List_Changed
            _boundSource = TryCast(DataSource, BindingSource)
            _boundList = TryCast(DataSource, IBindingList)
            If _boundSource IsNot Nothing Then AddHandler _boundSource.DataSourceChanged, AddressOf Rebind
            If _boundList IsNot Nothing Then AddHandler _boundList.ListChanged, AddressOf List_Changed
            KeepHorizontalScroll()
        End Sub

        Private Sub List_Changed(sender As Object, e As ListChangedEventArgs)
            KeepHorizontalScroll()
            If e.ListChangedType = ListChangedType.ItemAdded OrElse e.ListChangedType = ListChangedType.ItemDeleted OrElse e.ListChangedType = ListChangedType.Reset Then OnRowsChanged()
        End Sub

        ''' <summary>
        ''' Mono's grid answers a new list, a reset, an added or a removed row by making a cell of the
        ''' first column current and scrolling back to it: the user's position comes back (a resize
        ''' scrolls to the bar's value).
        ''' </summary>
        Private Sub KeepHorizontalScroll()
            If HorizontalScrollBar.Value = _horizontalScroll Then Return
            HorizontalScrollBar.Value = Math.Min(_horizontalScroll, HorizontalScrollBar.Maximum)
            OnResize(EventArgs.Empty)
        End Sub

        ''' <summary>The horizontal position is the user's where the grid's own input or its scroll bar left it.</summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            MyBase.WndProc(m)
            _horizontalScroll = HorizontalScrollBar.Value
        End Sub

        ''' <summary>
        ''' Mono's DataGridView finds the bound properties only when it is bound, so cells stay
        ''' empty when a bound BindingSource gets its DataSource later: bind again then.
        ''' </summary>
        Private Sub Rebind(sender As Object, e As EventArgs)
            Dim source As Object = DataSource
            DataSource = Nothing
            DataSource = source
        End Sub

        ''' <summary>The element of a command cell; the same one each time for a cell.</summary>
        Private Function CommandCell(rowIndex As Integer, columnIndex As Integer) As GridCommandCellElement
            Dim key As New Point(columnIndex, rowIndex)
            Dim cell As GridCommandCellElement = Nothing
            If Not _commandCells.TryGetValue(key, cell) Then
                cell = New GridCommandCellElement(Me, rowIndex, Columns(columnIndex))
                _commandCells.Add(key, cell)
            End If
            Return cell
        End Function

        Friend Sub ApplySortMode(c As DataGridViewColumn)
            If TypeOf c Is GridViewTextBoxColumn OrElse TypeOf c Is GridViewDecimalColumn Then
                c.SortMode = If(EnableSorting, DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.NotSortable)
            End If
        End Sub

        Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
            MyBase.OnColumnAdded(e)
            Dim col As GridViewDataColumn = TryCast(e.Column, GridViewDataColumn)
            If col IsNot Nothing Then
                ' Columns set up by the caller replace the generated ones.
                AutoGenerateColumns = False
                ApplySortMode(col)
                col.CapWidth()
            End If
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(e As DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            Dim col As GridViewDataColumn = TryCast(e.Column, GridViewDataColumn)
            If col IsNot Nothing Then col.CapWidth()
        End Sub

        Protected Overrides Sub OnCellContentClick(e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Not TypeOf Columns(e.ColumnIndex) Is GridViewCommandColumn Then Return
            Dim cell As GridCommandCellElement = CommandCell(e.RowIndex, e.ColumnIndex)
            If cell.Enabled Then RaiseEvent CommandCellClick(cell, New GridViewCellEventArgs(Rows(e.RowIndex), Columns(e.ColumnIndex)))
        End Sub

        Protected Overrides Sub OnCellDoubleClick(e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            RaiseEvent CellDoubleClick(Me, New GridViewCellEventArgs(If(e.RowIndex >= 0, Rows(e.RowIndex), Nothing), If(e.ColumnIndex >= 0, Columns(e.ColumnIndex), Nothing)))
        End Sub

        Protected Overrides Sub OnRowsAdded(e As DataGridViewRowsAddedEventArgs)
            MyBase.OnRowsAdded(e)
            If DataSource Is Nothing Then OnRowsChanged()
        End Sub

        Protected Overrides Sub OnRowsRemoved(e As DataGridViewRowsRemovedEventArgs)
            MyBase.OnRowsRemoved(e)
            If DataSource Is Nothing Then OnRowsChanged()
        End Sub

        Private Sub OnRowsChanged()
            RaiseEvent RowsChanged(Me, New GridViewCollectionChangedEventArgs())
            For Each cell As GridCommandCellElement In _commandCells.Values.ToList()
                cell.OnPropertyChanged()
            Next
        End Sub

        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim col As GridViewDataColumn = TryCast(Columns(e.ColumnIndex), GridViewDataColumn)
            Dim command As GridViewCommandColumn = TryCast(col, GridViewCommandColumn)
            If command IsNot Nothing Then
                If command.UseDefaultText Then e.Value = command.DefaultText
                Dim cell As GridCommandCellElement = Nothing
                If _commandCells.TryGetValue(New Point(e.ColumnIndex, e.RowIndex), cell) AndAlso Not cell.Enabled Then e.CellStyle.ForeColor = SystemColors.GrayText
            ElseIf col IsNot Nothing AndAlso Not String.IsNullOrEmpty(col.FormatString) AndAlso e.Value IsNot Nothing AndAlso Not TypeOf e.Value Is DBNull Then
                e.Value = String.Format(col.FormatString, e.Value)
                e.FormattingApplied = True
            End If
            ' The cell's own conditions, then the row-wide ones of every column.
            For Each c As GridViewDataColumn In Columns.OfType(Of GridViewDataColumn)()
                For Each f As ConditionalFormattingObject In c.ConditionalFormattingObjectList
                    If (c Is col OrElse f.ApplyToRow) AndAlso f.Matches(Rows(e.RowIndex).Cells(c.Index).Value) Then e.CellStyle.BackColor = f.CellBackColor
                Next
            Next
        End Sub

        ''' <summary>A right click selects the row under the mouse and opens the context menu that the ContextMenuOpening handlers choose.</summary>
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button <> MouseButtons.Right Then Return
            Dim hit As HitTestInfo = HitTest(e.X, e.Y)
            Dim provider As GridDataCellElement = Nothing
            If hit.Type = DataGridViewHitTestType.Cell AndAlso hit.RowIndex >= 0 Then
                If Not _template.AllowCellContextMenu Then Return
                CurrentCell = Rows(hit.RowIndex).Cells(hit.ColumnIndex)
                If TypeOf Columns(hit.ColumnIndex) Is GridViewCommandColumn Then
                    provider = CommandCell(hit.RowIndex, hit.ColumnIndex)
                Else
                    provider = New GridDataCellElement(Me, hit.RowIndex, Columns(hit.ColumnIndex))
                End If
            End If
            Dim args As New ContextMenuOpeningEventArgs(provider, Nothing)
            RaiseEvent ContextMenuOpening(Me, args)
            If args.ContextMenu IsNot Nothing AndAlso Not args.Cancel Then args.ContextMenu.Show(Me, e.Location)
        End Sub

        ''' <summary>Writes each column's name, width, position and visibility to an XML file.</summary>
        Public Sub SaveLayout(fileName As String)
            Dim root As New XElement("GridLayout")
            For Each c As DataGridViewColumn In Columns
                root.Add(New XElement("Column",
                    New XAttribute("Name", c.Name),
                    New XAttribute("Width", c.Width),
                    New XAttribute("DisplayIndex", c.DisplayIndex),
                    New XAttribute("Visible", c.Visible)))
            Next
            root.Save(fileName)
        End Sub

        ''' <summary>
        ''' Applies a file written by SaveLayout: each entry goes to the column at its place if the
        ''' names agree, else to the column of that name. Throws XmlException for a bad file.
        ''' </summary>
        Public Sub LoadLayout(fileName As String)
            Dim root As XElement = XElement.Load(fileName)
            Dim wanted As New Dictionary(Of DataGridViewColumn, Integer)
            Dim i As Integer = 0
            For Each x As XElement In root.Elements("Column")
                Dim name As String = CStr(x.Attribute("Name"))
                Dim col As DataGridViewColumn = If(i < Columns.Count AndAlso Columns(i).Name = name, Columns(i),
                    Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.Name = name))
                i += 1
                If col Is Nothing Then Continue For
                col.Width = CInt(x.Attribute("Width"))
                col.Visible = CBool(x.Attribute("Visible"))
                wanted(col) = CInt(x.Attribute("DisplayIndex"))
            Next
            Dim order As List(Of DataGridViewColumn) = Columns.Cast(Of DataGridViewColumn)().OrderBy(Function(c) If(wanted.ContainsKey(c), wanted(c), c.DisplayIndex)).ThenBy(Function(c) Not wanted.ContainsKey(c)).ToList()
            For j As Integer = 0 To order.Count - 1
                order(j).DisplayIndex = j
            Next
            If order.Where(Function(c, j) c.DisplayIndex <> j).Any() Then
                ' Mono's setter keeps the value and sorts the columns by it, leaving a column
                ' behind another of the same value: sent past the end, each one goes last.
                For j As Integer = 0 To order.Count - 1
                    order(j).DisplayIndex = order.Count + j
                Next
            End If
        End Sub
    End Class

End Namespace
