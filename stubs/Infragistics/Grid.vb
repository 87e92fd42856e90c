' Stand-in for the Infragistics WinForms controls (the vendor's library can't be had here):
' UltraGrid over a DataGridView, UltraCombo over a ComboBox, and the band/column/row model over the
' DataTable that the program hands them. Only the members that the program calls.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Infragistics.Win

Namespace Global.Infragistics.Win.UltraWinGrid

    Public Enum AutoFitStyle
        None
        ResizeAllColumns
    End Enum
    Public Enum SortIndicator
        None = 0
        Ascending = 1
        Descending = 2
    End Enum
    Public Enum CellClickAction
        [Default]
        Edit
        RowSelect
    End Enum
    Public Enum HeaderClickAction
        [Default]
        [Select]
        SortSingle
        SortMulti
    End Enum
    Public Enum SelectType
        [Default]
        None
        [Single]
        Extended
    End Enum
    Public Enum AllowAddNew
        [Default]
        No
        Yes
        FixedAddRowOnTop
    End Enum
    Public Enum AllowColSizing
        [Default]
        Free
    End Enum
    Public Enum AllowColMoving
        [Default]
        WithinGroup
    End Enum
    Public Enum AllowColSwapping
        [Default]
        NotAllowed
    End Enum
    Public Enum Activation
        AllowEdit
        Disabled
    End Enum
    Public Enum TipStyle
        [Default]
        Show
    End Enum
    Public Enum RowSelectorHeaderStyle
        [Default]
        ColumnChooserButton
    End Enum
    Public Enum ExcludeFromColumnChooser
        [Default]
        [True]
    End Enum
    Public Enum ScrollBounds
        Scroll
        ScrollToFill
    End Enum
    Public Enum ScrollStyle
        [Default]
        Immediate
    End Enum
    Public Enum ViewStyleBand
        Vertical
        OutlookGroupBy
    End Enum
    Public Enum UltraGridAction
        NextRow
        PrevRow
        BelowRow
        AboveRow
        ExitEditMode
        EnterEditMode
        CommitRow
        PrevCellByTab
        NextCellByTab
        AboveCell
        BelowCell
    End Enum
    Public Enum UltraComboAction
        Dropdown
        CloseDropdown
    End Enum
    <Flags()> Public Enum UltraGridState
        None = 0
        InEdit = 1
        Row = 2
    End Enum
    Public Enum ChildRow
        First
        Last
    End Enum
    Public Enum SiblingRow
        First
        Last
        [Next]
    End Enum
    Public Enum VisibleRelation
        First
        Last
        [Next]
    End Enum
    Public Enum GridRowType
        DataRow
    End Enum
    Public Enum ColumnStyle
        [Default]
        CheckBox
    End Enum
    Public Enum FilterComparisionOperator
        Equals
    End Enum
    Public Enum FixedRowStyle
        [Default]
        Top
    End Enum
    Public Enum FixedRowIndicator
        [Default]
        None
    End Enum
    Public Enum FixedRowSortOrder
        [Default]
        FixOrder
    End Enum
    Public Enum SpecialRowSeparator
        [Default]
        FixedRows
    End Enum
    Public Enum MultipleBandSupport
        [Default]
        ShowBandSelectionUI
    End Enum
    Public Enum ColumnChooserStyle
        [Default]
        AllColumnsWithCheckBoxes
    End Enum

    ''' <summary>What UltraGrid and UltraCombo share: their rows.</summary>
    Public Interface UltraGridBase
        ReadOnly Property Rows() As RowsCollection
    End Interface

    Public Class GroupByBoxLayout
        Public Hidden As Boolean = True
        Public Appearance As Appearance
        Public BandLabelAppearance As Appearance
        Public PromptAppearance As Appearance
        Public BorderStyle As UIElementBorderStyle
    End Class

    ''' <summary>
    ''' Only CellClickAction and SelectTypeRow are read here, once, when the grid's DataSource is
    ''' set; the other settings are stored and change nothing, whereas in Infragistics they style
    ''' and govern the grid whenever they are set.
    ''' </summary>
    Public Class UltraGridOverride
        Public BorderStyleRow, BorderStyleCell As UIElementBorderStyle
        Public TemplateAddRowAppearance As New Appearance
        Public SelectTypeCell, SelectTypeRow, SelectTypeCol As SelectType
        Public AllowAddNew As AllowAddNew
        Public AllowDelete, AllowUpdate, AllowGroupBy, RowSelectors As DefaultableBoolean
        Public AllowColSizing As AllowColSizing
        Public AllowColMoving As AllowColMoving
        Public AllowColSwapping As AllowColSwapping
        Public CellClickAction As CellClickAction
        Public HeaderClickAction As HeaderClickAction
        Public MinRowHeight, DefaultRowHeight, MaxSelectedRows, FixedRowsLimit As Integer
        Public RowSelectorHeaderStyle As RowSelectorHeaderStyle
        Public TipStyleScroll As TipStyle
        Public HeaderAppearance As New Appearance
        Public RowAppearance As New Appearance
        Public RowAlternateAppearance As New Appearance
        Public CellAppearance As New Appearance
        Public EditCellAppearance As New Appearance
        Public RowSelectorAppearance As New Appearance
        Public RowSelectorHeaderAppearance As New Appearance
        Public SelectedRowAppearance As New Appearance
        Public ActiveRowAppearance As New Appearance
        Public FixedRowAppearance As New Appearance
        Public FixedRowStyle As FixedRowStyle
        Public FixedRowIndicator As FixedRowIndicator
        Public FixedRowSortOrder As FixedRowSortOrder
        Public SpecialRowSeparator As SpecialRowSeparator
    End Class

    Public Class RowScrollRegion
        Private ReadOnly owner As IGridHost
        Friend Sub New(ByVal owner As IGridHost)
            Me.owner = owner
        End Sub
        ''' <summary>
        ''' The row is put at the top of the view even when it is already visible, where
        ''' Infragistics scrolls only when the row is out of view.
        ''' </summary>
        Public Sub ScrollRowIntoView(ByVal row As UltraGridRow)
            If row IsNot Nothing Then owner.ShowRow(row.Index)
        End Sub
    End Class

    Public Class ValueListsCollection
        Inherits List(Of ValueList)
        Default Public Overloads ReadOnly Property Item(ByVal key As String) As ValueList
            Get
                Return Me.Find(Function(v) String.Equals(v.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Public Overloads Function Add(ByVal key As String) As ValueList
            Dim v As New ValueList With {.Key = key}
            MyBase.Add(v)
            Return v
        End Function
    End Class

    ''' <summary>What the grid and the combo do for the layout model.</summary>
    Friend Interface IGridHost
        ReadOnly Property Table() As DataTable
        Sub ApplyColumn(ByVal column As UltraGridColumn)
        Sub ShowRow(ByVal index As Integer)
        Function RowSelected(ByVal index As Integer) As Boolean
        Sub SelectRow(ByVal index As Integer, ByVal value As Boolean)
        Sub Activate(ByVal index As Integer)
    End Interface

    Public Class UltraGridLayout
        Friend ReadOnly Host As IGridHost
        Public ReadOnly Bands As New BandsCollection
        Public Override As New UltraGridOverride
        Public Appearance As New Appearance
        Public CaptionAppearance As New Appearance
        Public UseFixedHeaders As Boolean
        Public AutoFitStyle As AutoFitStyle
        Public ReadOnly ValueLists As New ValueListsCollection
        Public ReadOnly GroupByBox As New GroupByBoxLayout
        Public BorderStyle As UIElementBorderStyle
        Public CaptionVisible As DefaultableBoolean
        Public MaxColScrollRegions, MaxRowScrollRegions As Integer
        Public ScrollBounds As ScrollBounds
        Public ScrollStyle As ScrollStyle
        Public ViewStyleBand As ViewStyleBand
        Friend Sub New(ByVal host As IGridHost)
            Me.Host = host
            Bands.Add(New UltraGridBand(Me))
        End Sub
        ''' <summary>
        ''' The index is ignored: each call gives a new region over the same host, where
        ''' Infragistics returns the region at that index.
        ''' </summary>
        Public ReadOnly Property RowScrollRegions(ByVal index As Integer) As RowScrollRegion
            Get
                Return New RowScrollRegion(Host)
            End Get
        End Property
        ''' <summary>Builds band 0's columns anew from the table's columns.</summary>
        Friend Sub Bind(ByVal table As DataTable)
            Dim band As UltraGridBand = Bands(0)
            band.Columns.Clear()
            band.SortedColumns.Clear()
            If table Is Nothing Then Return
            For Each dc As DataColumn In table.Columns
                band.Columns.Add(New UltraGridColumn(band, dc.ColumnName, band.Columns.Count))
            Next
        End Sub
    End Class

    Public Class BandsCollection
        Inherits List(Of UltraGridBand)
    End Class

    Public Class UltraGridBand
        Friend ReadOnly Layout As UltraGridLayout
        Public ReadOnly Columns As New ColumnsCollection
        Public Override As New UltraGridOverride
        Public ReadOnly SortedColumns As New List(Of UltraGridColumn)
        Public ColHeadersVisible As Boolean = True
        Friend ReadOnly Filters As New ColumnFiltersCollection(Me)
        Friend ReadOnly RowObjects As New Dictionary(Of Integer, UltraGridRow)
        Friend Sub New(ByVal layout As UltraGridLayout)
            Me.Layout = layout
        End Sub
        Public ReadOnly Property ColumnFilters() As ColumnFiltersCollection
            Get
                Return Filters
            End Get
        End Property
    End Class

    Public Class ColumnsCollection
        Inherits List(Of UltraGridColumn)
        Default Public Overloads ReadOnly Property Item(ByVal key As String) As UltraGridColumn
            Get
                Dim c As UltraGridColumn = Me.Find(Function(x) String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase))
                If c Is Nothing Then Throw New ArgumentException("Key not found: " & key, "key")
                Return c
            End Get
        End Property
        Public Overloads Function Exists(ByVal key As String) As Boolean
            Return MyBase.Exists(Function(x) String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Class ColumnHeaderInfo
        Private ReadOnly column As UltraGridColumn
        Private _caption As String
        Private _position As Integer
        Public ReadOnly Appearance As New Appearance
        Public ToolTipText As String
        Friend Sub New(ByVal column As UltraGridColumn, ByVal position As Integer)
            Me.column = column
            _position = position
        End Sub
        Public Property Caption() As String
            Get
                If _caption Is Nothing Then Return column.Key
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = value
                column.Apply()
            End Set
        End Property
        Public Property VisiblePosition() As Integer
            Get
                Return _position
            End Get
            Set(ByVal value As Integer)
                _position = value
                column.Apply()
            End Set
        End Property
    End Class

    Public Class UltraGridColumn
        Friend ReadOnly Band As UltraGridBand
        Private _hidden As Boolean
        Private _width As Integer = 100
        Private _sort As SortIndicator
        Private _activation As Activation
        Public ReadOnly Key As String
        Public ReadOnly Index As Integer
        Public ReadOnly Header As ColumnHeaderInfo
        ''' <summary>
        ''' Ignored here: a column shows check boxes only when its data type is Boolean, whatever
        ''' Style says, unlike Infragistics where Style picks the cell's editor.
        ''' </summary>
        Public Style As ColumnStyle
        ''' <summary>
        ''' Only an UltraCombo (or UltraDropDown) gives a cell a drop-down here; a ValueList from
        ''' the layout's ValueLists is kept but shows nothing, unlike Infragistics where either
        ''' serves.
        ''' </summary>
        Public ValueList As Object
        Public CellClickAction As CellClickAction
        ''' <summary>
        ''' The mask and its modes are kept but never applied to editing or display, unlike
        ''' Infragistics.
        ''' </summary>
        Public MaskInput As String
        Public MaskDataMode, MaskClipMode, MaskDisplayMode As UltraWinMaskedEdit.MaskMode
        Public ExcludeFromColumnChooser As ExcludeFromColumnChooser
        Friend Sub New(ByVal band As UltraGridBand, ByVal key As String, ByVal index As Integer)
            Me.Band = band
            Me.Key = key
            Me.Index = index
            Header = New ColumnHeaderInfo(Me, index)
        End Sub
        Friend Sub Apply()
            Band.Layout.Host.ApplyColumn(Me)
        End Sub
        Public ReadOnly Property Layout() As UltraGridLayout
            Get
                Return Band.Layout
            End Get
        End Property
        Public Property Hidden() As Boolean
            Get
                Return _hidden
            End Get
            Set(ByVal value As Boolean)
                _hidden = value
                Apply()
            End Set
        End Property
        Public Property Width() As Integer
            Get
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
                Apply()
            End Set
        End Property
        Public Property CellActivation() As Activation
            Get
                Return _activation
            End Get
            Set(ByVal value As Activation)
                _activation = value
                Apply()
            End Set
        End Property
        ''' <summary>Setting it sorts the rows by this column.</summary>
        Public Property SortIndicator() As SortIndicator
            Get
                Return _sort
            End Get
            Set(ByVal value As SortIndicator)
                _sort = value
                Band.SortedColumns.Remove(Me)
                If value = SortIndicator.Ascending OrElse value = SortIndicator.Descending Then Band.SortedColumns.Insert(0, Me)
                Dim table As DataTable = Band.Layout.Host.Table
                If table IsNot Nothing AndAlso table.Columns.Contains(Key) Then
                    ' The view is sorted by this one column alone, though SortedColumns may list
                    ' others; Infragistics sorts by every column in SortedColumns.
                    table.DefaultView.Sort = If(Band.SortedColumns.Count = 0, "", "[" & Key & "]" & If(value = SortIndicator.Descending, " DESC", ""))
                End If
            End Set
        End Property
        Public Function GetRelatedVisibleColumn(ByVal relation As VisibleRelation) As UltraGridColumn
            Dim visible As List(Of UltraGridColumn) = Band.Columns.FindAll(Function(c) Not c.Hidden)
            visible.Sort(Function(a, b) a.Header.VisiblePosition.CompareTo(b.Header.VisiblePosition))
            If visible.Count = 0 Then Return Me
            Dim i As Integer = visible.IndexOf(Me)
            Select Case relation
                Case VisibleRelation.First : Return visible(0)
                Case VisibleRelation.Last : Return visible(visible.Count - 1)
                Case VisibleRelation.Next : Return visible(Math.Min(i + 1, visible.Count - 1))
                Case Else : Return visible(Math.Max(i - 1, 0))
            End Select
        End Function
    End Class

    Public Class FilterConditionsCollection
        Private ReadOnly filter As ColumnFilter
        Friend ReadOnly Values As New List(Of Object)
        Friend Sub New(ByVal filter As ColumnFilter)
            Me.filter = filter
        End Sub
        ''' <summary>
        ''' The operator is not used: each value is matched by equality and a column's values are
        ''' joined with OR, while Infragistics applies the operator given.
        ''' </summary>
        Public Sub Add(ByVal op As FilterComparisionOperator, ByVal value As Object)
            Values.Add(value)
            filter.Owner.Apply()
        End Sub
    End Class

    Public Class ColumnFilter
        Friend ReadOnly Owner As ColumnFiltersCollection
        Friend ReadOnly Key As String
        Public ReadOnly FilterConditions As FilterConditionsCollection
        Friend Sub New(ByVal owner As ColumnFiltersCollection, ByVal key As String)
            Me.Owner = owner
            Me.Key = key
            FilterConditions = New FilterConditionsCollection(Me)
        End Sub
        Public Sub ClearFilterConditions()
            FilterConditions.Values.Clear()
            Owner.Apply()
        End Sub
    End Class

    ''' <summary>Column filters, kept as the RowFilter of the table's default view.</summary>
    Public Class ColumnFiltersCollection
        Private ReadOnly band As UltraGridBand
        Private ReadOnly filters As New Dictionary(Of String, ColumnFilter)(StringComparer.OrdinalIgnoreCase)
        Friend Sub New(ByVal band As UltraGridBand)
            Me.band = band
        End Sub
        Default Public ReadOnly Property Item(ByVal key As String) As ColumnFilter
            Get
                If Not filters.ContainsKey(key) Then filters(key) = New ColumnFilter(Me, key)
                Return filters(key)
            End Get
        End Property
        Public Sub ClearAllFilters()
            filters.Clear()
            Apply()
        End Sub
        Friend Sub Apply()
            Dim table As DataTable = band.Layout.Host.Table
            If table Is Nothing Then Return
            Dim parts As New List(Of String)
            For Each f As ColumnFilter In filters.Values
                If f.FilterConditions.Values.Count = 0 OrElse Not table.Columns.Contains(f.Key) Then Continue For
                Dim ors As New List(Of String)
                For Each v As Object In f.FilterConditions.Values
                    If v Is Nothing OrElse IsDBNull(v) Then
                        ors.Add("[" & f.Key & "] IS NULL")
                    ElseIf TypeOf v Is Boolean OrElse IsNumeric(v) AndAlso table.Columns(f.Key).DataType IsNot GetType(String) Then
                        ors.Add("[" & f.Key & "] = " & Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
                    Else
                        ors.Add("[" & f.Key & "] = '" & v.ToString().Replace("'", "''") & "'")
                    End If
                Next
                parts.Add("(" & String.Join(" OR ", ors.ToArray()) & ")")
            Next
            table.DefaultView.RowFilter = String.Join(" AND ", parts.ToArray())
        End Sub
    End Class

    Public Class UltraGridCell
        Public ReadOnly Row As UltraGridRow
        Public ReadOnly Column As UltraGridColumn
        Public SelStart, SelLength As Integer
        Public DroppedDown As Boolean
        Friend Sub New(ByVal row As UltraGridRow, ByVal column As UltraGridColumn)
            Me.Row = row
            Me.Column = column
        End Sub
        Public Property Value() As Object
            Get
                Return Row.View(Column.Key)
            End Get
            Set(ByVal value As Object)
                ' A value set from code is the cell's value: an edit still open on the cell is dropped.
                Dim grid As DataGridView = TryCast(Row.Band.Layout.Host, DataGridView)
                If grid IsNot Nothing AndAlso grid.IsCurrentCellInEditMode AndAlso grid.CurrentCell.RowIndex = Row.Index AndAlso grid.CurrentCell.OwningColumn.Name = Column.Key Then grid.CancelEdit()
                Row.View.BeginEdit()
                Row.View(Column.Key) = If(value, DBNull.Value)
                Row.View.EndEdit()
            End Set
        End Property
        Public ReadOnly Property Text() As String
            Get
                Return Convert.ToString(Value)
            End Get
        End Property
    End Class

    Public Class CellsCollection
        Private ReadOnly row As UltraGridRow
        Friend Sub New(ByVal row As UltraGridRow)
            Me.row = row
        End Sub
        Default Public ReadOnly Property Item(ByVal key As String) As UltraGridCell
            Get
                Return New UltraGridCell(row, row.Band.Columns(key))
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridCell
            Get
                Return New UltraGridCell(row, row.Band.Columns(index))
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return row.Band.Columns.Count
            End Get
        End Property
    End Class

    ''' <summary>A row: one row of the table's default view, by its position there.</summary>
    Public Class UltraGridRow
        Friend ReadOnly Band As UltraGridBand
        Friend ReadOnly View As DataRowView
        Public ReadOnly Index As Integer
        Public ReadOnly Cells As CellsCollection
        ''' <summary>
        ''' Fixed and Height are stored only; the row is neither pinned nor resized, unlike
        ''' Infragistics.
        ''' </summary>
        Public Fixed As Boolean
        Public Height As Integer = 20
        Friend Sub New(ByVal band As UltraGridBand, ByVal index As Integer)
            Me.Band = band
            Me.Index = index
            View = band.Layout.Host.Table.DefaultView(index)
            Cells = New CellsCollection(Me)
        End Sub
        Public Property Selected() As Boolean
            Get
                Return Band.Layout.Host.RowSelected(Index)
            End Get
            Set(ByVal value As Boolean)
                Band.Layout.Host.SelectRow(Index, value)
            End Set
        End Property
        Public WriteOnly Property Activated() As Boolean
            Set(ByVal value As Boolean)
                If value Then Band.Layout.Host.Activate(Index)
            End Set
        End Property
        Public ReadOnly Property HasChild() As Boolean
            Get
                Return False
            End Get
        End Property
        Public ReadOnly Property ChildBands(ByVal index As Integer) As UltraGridChildBand
            Get
                Return New UltraGridChildBand
            End Get
        End Property
        Public Function GetSibling(ByVal relation As SiblingRow) As UltraGridRow
            Dim rows As New RowsCollection(Band)
            Select Case relation
                Case SiblingRow.First : Return rows.Edge(ChildRow.First)
                Case SiblingRow.Last : Return rows.Edge(ChildRow.Last)
                Case SiblingRow.Next : Return If(Index + 1 < rows.Count, rows(Index + 1), Nothing)
                Case Else : Return If(Index > 0, rows(Index - 1), Nothing)
            End Select
        End Function
    End Class

    ''' <summary>Child rows: the program binds flat tables, so there are none.</summary>
    Public Class UltraGridChildBand
        Public ReadOnly Rows As New ChildRowsCollection
    End Class

    Public Class ChildRowsCollection
        Inherits List(Of UltraGridRow)
        Public Function GetRowAtVisibleIndex(ByVal index As Integer) As UltraGridRow
            Return Me(index)
        End Function
    End Class

    Public Class RowsCollection
        Implements IEnumerable
        Private ReadOnly band As UltraGridBand
        Friend Sub New(ByVal band As UltraGridBand)
            Me.band = band
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Dim table As DataTable = band.Layout.Host.Table
                Return If(table Is Nothing, 0, table.DefaultView.Count)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridRow
            Get
                If index < 0 OrElse index >= Count Then Throw New ArgumentOutOfRangeException("index")
                ' The same object for a row while it stands at this index, so that rows compare with Is.
                Dim row As UltraGridRow = Nothing
                ' A data row moved by sorting or filtering gets a new object at its new index,
                ' whereas an Infragistics row object stays with its data row.
                If Not band.RowObjects.TryGetValue(index, row) OrElse row.View.Row IsNot band.Layout.Host.Table.DefaultView(index).Row Then
                    row = New UltraGridRow(band, index)
                    band.RowObjects(index) = row
                End If
                Return row
            End Get
        End Property
        Public ReadOnly Property All() As Object()
            Get
                Dim list As New List(Of Object)
                For i As Integer = 0 To Count - 1
                    list.Add(Item(i))
                Next
                Return list.ToArray()
            End Get
        End Property
        ''' <summary>
        ''' Row type and bands are ignored: all rows of band 0 come back in view order, where
        ''' Infragistics enumerates the rows of the given type over the given bands.
        ''' </summary>
        Public Function GetRowEnumerator(ByVal rowType As GridRowType, ByVal band1 As UltraGridBand, ByVal band2 As UltraGridBand) As IEnumerable
            Return All
        End Function
        ''' <summary>The first or last row, or Nothing when there are none.</summary>
        Friend Function Edge(ByVal which As ChildRow) As UltraGridRow
            If Count = 0 Then Return Nothing
            Return If(which = ChildRow.First, Item(0), Item(Count - 1))
        End Function
        Public Function GetRowAtVisibleIndex(ByVal index As Integer) As UltraGridRow
            Return Item(index)
        End Function
        Public Function IndexOf(ByVal row As UltraGridRow) As Integer
            Return If(row Is Nothing, -1, row.Index)
        End Function
        Public ReadOnly Property ColumnFilters() As ColumnFiltersCollection
            Get
                Return band.ColumnFilters
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return All.GetEnumerator()
        End Function
    End Class

    Public Class SelectedColumnHeader
        Public Column As UltraGridColumn
    End Class

    Public Class SelectedItems
        Public ReadOnly Rows As New List(Of UltraGridRow)
        Public ReadOnly Cells As New List(Of UltraGridCell)
        Public ReadOnly Columns As New List(Of SelectedColumnHeader)
    End Class

    Public Class GridKeyActionMapping
        Public KeyCode As Keys
        Public ActionCode As UltraGridAction
        Public StateDisallowed, StateRequired As UltraGridState
        Public SpecialKeysDisallowed, SpecialKeysRequired As SpecialKeys
        Public Sub New(ByVal keyCode As Keys, ByVal actionCode As UltraGridAction, ByVal stateDisallowed As UltraGridState, ByVal stateRequired As UltraGridState, ByVal specialKeysDisallowed As SpecialKeys, ByVal specialKeysRequired As SpecialKeys)
            Me.KeyCode = keyCode
            Me.ActionCode = actionCode
            Me.StateDisallowed = stateDisallowed
            Me.StateRequired = stateRequired
            Me.SpecialKeysDisallowed = specialKeysDisallowed
            Me.SpecialKeysRequired = specialKeysRequired
        End Sub
    End Class

    Public Class GridEventManager
        ''' <summary>
        ''' Not checked before any event here is raised, where Infragistics suppresses events while
        ''' it is False.
        ''' </summary>
        Public AllEventsEnabled As Boolean = True
    End Class

    Public Class CellUIElement
        Inherits UIElement
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
        Public ReadOnly Layout As UltraGridLayout
        Public Sub New(ByVal layout As UltraGridLayout)
            Me.Layout = layout
        End Sub
    End Class
    Public Class RowSelectedEventArgs
        Inherits EventArgs
        Public Row As UltraGridRow
    End Class
    Public Class CancelableRowEventArgs
        Inherits CancelEventArgs
        Public Row As UltraGridRow
    End Class
    Public Class BeforeCellUpdateEventArgs
        Inherits CancelEventArgs
        Public Cell As UltraGridCell
        Public NewValue As Object
    End Class
    Public Class CancelableCellEventArgs
        Inherits CancelEventArgs
        Public Cell As UltraGridCell
    End Class
    Public Class BeforeRowsDeletedEventArgs
        Inherits CancelEventArgs
        Public DisplayPromptMsg As Boolean = True
    End Class
    Public Class BandEventArgs
        Inherits EventArgs
        Public Band As UltraGridBand
    End Class
    Public Class ColumnChooserControl
        Public MultipleBandSupport As MultipleBandSupport
        Public Style As ColumnChooserStyle
    End Class
    Public Class ColumnChooserDialog
        Inherits Form
        Public DisposeOnClose As DefaultableBoolean
        Public ReadOnly ColumnChooserControl As New ColumnChooserControl
    End Class
    Public Class BeforeColumnChooserDisplayedEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Dialog As New ColumnChooserDialog
    End Class
    Public Class LogicalPageLayoutInfo
        Public PageHeader, PageFooter As String
        Public ReadOnly PageHeaderAppearance As New Appearance
        Public PageHeaderBorderStyle, PageFooterBorderStyle As UIElementBorderStyle
        Public FitWidthToPages As Integer
    End Class
    Public Class PrintPreviewSettings
        Public DialogTop, DialogLeft As Integer
        Public Zoom As Double = 1
    End Class
    Public Class CancelablePrintPreviewEventArgs
        Inherits CancelEventArgs
        Public ReadOnly DefaultLogicalPageLayoutInfo As New LogicalPageLayoutInfo
        Public ReadOnly PrintPreviewSettings As New PrintPreviewSettings
        Public ReadOnly PrintDocument As New PrintDocument
    End Class

    ''' <summary>The grid: a DataGridView that shows the DataTable given as DataSource.</summary>
    Public Class UltraGrid
        Inherits DataGridView
        Implements UltraGridBase, IGridHost

        Private _table As DataTable
        Private ReadOnly _layout As UltraGridLayout
        Private _lastRow As Integer = -1
        Private _dirtyRow As Integer = -1
        Private _original As Object()
        Private _applying As Boolean
        Private _clickCommitted As Boolean
        Public UseOsThemes As DefaultableBoolean
        Public UseFlatMode As DefaultableBoolean
        Public FlatMode As Boolean
        ''' <summary>
        ''' Never called while drawing, unlike Infragistics, where the draw filter takes part in
        ''' painting.
        ''' </summary>
        Public DrawFilter As IUIElementDrawFilter
        ''' <summary>
        ''' Kept but never consulted: keys follow the DataGridView's own handling, unlike
        ''' Infragistics where these mappings drive keyboard navigation.
        ''' </summary>
        Public ReadOnly KeyActionMappings As New List(Of GridKeyActionMapping)
        Public ReadOnly EventManager As New GridEventManager

        Public Event InitializeLayout As EventHandler(Of InitializeLayoutEventArgs)
        Public Event AfterEnterEditMode As EventHandler
        Public Event BeforeCellDeactivate As CancelEventHandler
        Public Event BeforeRowUpdate As EventHandler(Of CancelableRowEventArgs)
        Public Event BeforeCellUpdate As EventHandler(Of BeforeCellUpdateEventArgs)
        Public Event BeforeCellActivate As EventHandler(Of CancelableCellEventArgs)
        Public Event BeforeColumnChooserDisplayed As EventHandler(Of BeforeColumnChooserDisplayedEventArgs)
        Public Event InitializePrintPreview As EventHandler(Of CancelablePrintPreviewEventArgs)
        Public Event BeforeRowsDeleted As EventHandler(Of BeforeRowsDeletedEventArgs)
        Public Event AfterSortChange As EventHandler(Of BandEventArgs)
        Public Event AfterRowActivate As EventHandler

        Public Sub New()
            _layout = New UltraGridLayout(Me)
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AutoGenerateColumns = False
            RowHeadersWidth = 24
            BackgroundColor = SystemColors.Window
        End Sub

        Public ReadOnly Property DisplayLayout() As UltraGridLayout
            Get
                Return _layout
            End Get
        End Property

        Public ReadOnly Property CurrentState() As UltraGridState
            Get
                Return If(IsCurrentCellInEditMode, UltraGridState.InEdit, UltraGridState.None) Or If(_lastRow >= 0, UltraGridState.Row, UltraGridState.None)
            End Get
        End Property

        ''' <summary>Takes a DataTable (or a DataSet's first table) and shows it.</summary>
        Public Shadows Property DataSource() As Object
            Get
                Return _table
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is DataSet Then value = CType(value, DataSet).Tables(0)
                ' A DataView is swapped for its table, so rows come from the table's DefaultView
                ' and the given view's own sort and filter go unused; any other source leaves the
                ' grid empty, and the getter gives the table. Infragistics binds the source as
                ' given.
                If TypeOf value Is DataView Then value = CType(value, DataView).Table
                _table = TryCast(value, DataTable)
                _lastRow = -1
                _layout.Bind(_table)
                MyBase.DataSource = Nothing
                MyBase.Columns.Clear()
                MyBase.DataSource = If(_table Is Nothing, Nothing, _table.DefaultView)
                If _table IsNot Nothing Then
                    For Each dc As DataColumn In _table.Columns
                        Dim col As DataGridViewColumn = If(dc.DataType Is GetType(Boolean), New DataGridViewCheckBoxColumn(), CType(New DataGridViewTextBoxColumn(), DataGridViewColumn))
                        col.Name = dc.ColumnName
                        col.DataPropertyName = dc.ColumnName
                        MyBase.Columns.Add(col)
                    Next
                End If
                If _table IsNot Nothing Then RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(_layout))
                For Each c As UltraGridColumn In _layout.Bands(0).Columns
                    ApplyColumn(c)
                Next
                If _layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns Then AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                Dim o As UltraGridOverride = _layout.Override
                If o.CellClickAction = CellClickAction.RowSelect OrElse _layout.Bands(0).Override.CellClickAction = CellClickAction.RowSelect Then
                    SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    MultiSelect = o.SelectTypeRow <> SelectType.Single AndAlso _layout.Bands(0).Override.SelectTypeRow <> SelectType.Single
                End If
            End Set
        End Property

        Private ReadOnly Property Table() As DataTable Implements IGridHost.Table
            Get
                Return _table
            End Get
        End Property

        Private Sub ApplyColumn(ByVal column As UltraGridColumn) Implements IGridHost.ApplyColumn
            If _applying OrElse Not MyBase.Columns.Contains(column.Key) Then Return
            _applying = True
            Try
                Dim c As DataGridViewColumn = MyBase.Columns(column.Key)
                c.Visible = Not column.Hidden
                c.HeaderText = column.Header.Caption
                c.Width = Math.Max(column.Width, 5)
                c.ReadOnly = column.CellActivation <> Activation.AllowEdit
                Dim position As Integer = Math.Max(0, Math.Min(column.Header.VisiblePosition, MyBase.Columns.Count - 1))
                If c.DisplayIndex <> position Then c.DisplayIndex = position
            Finally
                _applying = False
            End Try
        End Sub

        Public Shadows ReadOnly Property Rows() As RowsCollection Implements UltraGridBase.Rows
            Get
                Return New RowsCollection(_layout.Bands(0))
            End Get
        End Property

        Private Sub ShowRow(ByVal index As Integer) Implements IGridHost.ShowRow
            If index >= 0 AndAlso index < MyBase.Rows.Count Then
                Try
                    FirstDisplayedScrollingRowIndex = index
                Catch ex As InvalidOperationException
                End Try
            End If
        End Sub

        Private Function RowSelected(ByVal index As Integer) As Boolean Implements IGridHost.RowSelected
            Return index < MyBase.Rows.Count AndAlso MyBase.Rows(index).Selected
        End Function

        Private Sub SelectRow(ByVal index As Integer, ByVal value As Boolean) Implements IGridHost.SelectRow
            If index < MyBase.Rows.Count Then MyBase.Rows(index).Selected = value
        End Sub

        Private Sub Activate(ByVal index As Integer) Implements IGridHost.Activate
            If _table Is Nothing OrElse index < 0 OrElse index >= _table.DefaultView.Count Then Return
            If index < MyBase.Rows.Count Then
                For Each c As DataGridViewColumn In MyBase.Columns
                    If c.Visible Then
                        Try
                            CurrentCell = MyBase.Rows(index).Cells(c.Index)
                        Catch ex As InvalidOperationException
                        End Try
                        Exit For
                    End If
                Next
            End If
            If _lastRow <> index Then
                _lastRow = index
                RaiseEvent AfterRowActivate(Me, EventArgs.Empty)
            End If
        End Sub

        Public Property ActiveRow() As UltraGridRow
            Get
                If _table Is Nothing Then Return Nothing
                Dim i As Integer = If(CurrentCell IsNot Nothing, CurrentCell.RowIndex, _lastRow)
                If i < 0 OrElse i >= _table.DefaultView.Count Then Return Nothing
                Return Rows(i)
            End Get
            Set(ByVal value As UltraGridRow)
                If value Is Nothing Then
                    ' Only the remembered row is cleared; while a cell is current the getter still
                    ' returns that cell's row, unlike Infragistics where Nothing leaves no active
                    ' row.
                    _lastRow = -1
                Else
                    Activate(value.Index)
                End If
            End Set
        End Property

        Public ReadOnly Property ActiveCell() As UltraGridCell
            Get
                If CurrentCell Is Nothing OrElse ActiveRow Is Nothing Then Return Nothing
                Dim name As String = MyBase.Columns(CurrentCell.ColumnIndex).Name
                Return ActiveRow.Cells(name)
            End Get
        End Property

        Public ReadOnly Property Selected() As SelectedItems
            Get
                ' A new snapshot on each call; changing its lists selects or deselects nothing,
                ' unlike Infragistics where Selected holds the grid's live selection.
                Dim s As New SelectedItems
                If _table Is Nothing Then Return s
                Dim rowIndexes As New SortedSet(Of Integer)
                For Each r As DataGridViewRow In SelectedRows
                    rowIndexes.Add(r.Index)
                Next
                For Each i As Integer In rowIndexes
                    s.Rows.Add(Rows(i))
                Next
                For Each c As DataGridViewCell In SelectedCells
                    If c.RowIndex >= 0 AndAlso c.RowIndex < _table.DefaultView.Count Then s.Cells.Add(Rows(c.RowIndex).Cells(MyBase.Columns(c.ColumnIndex).Name))
                Next
                For Each c As DataGridViewColumn In SelectedColumns
                    s.Columns.Add(New SelectedColumnHeader With {.Column = _layout.Bands(0).Columns(c.Name)})
                Next
                Return s
            End Get
        End Property

        Public ReadOnly Property ActiveRowScrollRegion() As RowScrollRegion
            Get
                Return New RowScrollRegion(Me)
            End Get
        End Property

        Public Function GetRow(ByVal which As ChildRow) As UltraGridRow
            Return Rows.Edge(which)
        End Function

        Public Sub BeginUpdate()
            ' Only layout is suspended and painting goes on; Infragistics BeginUpdate stops the
            ' grid from painting until EndUpdate.
            SuspendLayout()
        End Sub

        Public Sub EndUpdate()
            ResumeLayout()
            Refresh()
        End Sub

        ''' <summary>Ends the edit in progress and commits it to the table.</summary>
        ''' <summary>The row's edits committed as when the row is left: its cell deactivated, then BeforeRowUpdate.</summary>
        Public Sub UpdateData()
            EndEdit()
            If CurrentCell Is Nothing OrElse CurrentCell.RowIndex <> _dirtyRow Then Return
            RaiseEvent BeforeCellDeactivate(Me, New CancelEventArgs)
            CommitRow(CurrentCell.RowIndex)
        End Sub

        Public Sub PerformAction(ByVal action As UltraGridAction)
            PerformAction(action, False, False)
        End Sub

        Public Sub PerformAction(ByVal action As UltraGridAction, ByVal shift As Boolean, ByVal control As Boolean)
            ' Shift and control are ignored here and actions not listed below do nothing, while
            ' Infragistics carries out every UltraGridAction and lets shift and control act as
            ' when those keys are held.
            Dim row As Integer = If(CurrentCell Is Nothing, _lastRow, CurrentCell.RowIndex)
            Dim col As Integer = If(CurrentCell Is Nothing, 0, CurrentCell.ColumnIndex)
            Select Case action
                Case UltraGridAction.NextRow, UltraGridAction.BelowRow, UltraGridAction.BelowCell
                    MoveTo(row + 1, col)
                Case UltraGridAction.PrevRow, UltraGridAction.AboveRow, UltraGridAction.AboveCell
                    MoveTo(row - 1, col)
                Case UltraGridAction.NextCellByTab
                    MoveTo(row, col + 1)
                Case UltraGridAction.PrevCellByTab
                    MoveTo(row, col - 1)
                Case UltraGridAction.ExitEditMode
                    EndEdit()
                Case UltraGridAction.EnterEditMode
                    BeginEdit(True)
                Case UltraGridAction.CommitRow
                    UpdateData()
            End Select
        End Sub

        Private Sub MoveTo(ByVal row As Integer, ByVal col As Integer)
            If row < 0 OrElse row >= MyBase.Rows.Count OrElse col < 0 OrElse col >= MyBase.Columns.Count Then Return
            CurrentCell = MyBase.Rows(row).Cells(col)
        End Sub

        ''' <summary>Deletes the selected rows from the table, after BeforeRowsDeleted.</summary>
        Public Sub DeleteSelectedRows()
            Dim e As New BeforeRowsDeletedEventArgs
            RaiseEvent BeforeRowsDeleted(Me, e)
            If e.Cancel Then Return
            If e.DisplayPromptMsg AndAlso MessageBox.Show("Delete the selected rows?", Text, MessageBoxButtons.YesNo) <> DialogResult.Yes Then Return
            Dim views As New List(Of DataRowView)
            For Each r As UltraGridRow In Selected.Rows
                views.Add(r.View)
            Next
            For Each v As DataRowView In views
                v.Delete()
            Next
        End Sub

        ''' <summary>A print preview of the rows as they show, after InitializePrintPreview.</summary>
        Public Sub PrintPreview()
            ' Plain text only: the page footer, FitWidthToPages, appearances and the preview
            ' settings such as zoom and dialog position go unused, where Infragistics applies
            ' them.
            Dim e As New CancelablePrintPreviewEventArgs
            RaiseEvent InitializePrintPreview(Me, e)
            If e.Cancel Then Return
            Dim doc As PrintDocument = e.PrintDocument
            Dim header As String = e.DefaultLogicalPageLayoutInfo.PageHeader
            Dim rowIndex As Integer = 0
            AddHandler doc.BeginPrint, Sub() rowIndex = 0
            AddHandler doc.PrintPage, Sub(s As Object, p As PrintPageEventArgs) rowIndex = PrintRows(p, header, rowIndex)
            Using dlg As New PrintPreviewDialog
                dlg.Document = doc
                dlg.Text = If(String.IsNullOrEmpty(header), "Print Preview", header)
                dlg.ShowDialog(FindForm())
            End Using
        End Sub

        Private Function VisibleColumns() As List(Of DataGridViewColumn)
            Dim cols As New List(Of DataGridViewColumn)
            For Each c As DataGridViewColumn In MyBase.Columns
                If c.Visible Then cols.Add(c)
            Next
            cols.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
            Return cols
        End Function

        Private Function PrintRows(ByVal p As PrintPageEventArgs, ByVal header As String, ByVal first As Integer) As Integer
            Dim cols As List(Of DataGridViewColumn) = VisibleColumns()
            Dim total As Integer = Math.Max(1, cols.Sum(Function(c) c.Width))
            Dim bounds As Rectangle = p.MarginBounds
            Dim y As Single = bounds.Top
            Using f As New Font("Arial", 8), bold As New Font("Arial", 8, FontStyle.Bold)
                If Not String.IsNullOrEmpty(header) Then
                    p.Graphics.DrawString(header, bold, Brushes.Black, bounds.Left, y)
                    y += bold.GetHeight(p.Graphics) * 2
                End If
                Dim x As Single = bounds.Left
                For Each c As DataGridViewColumn In cols
                    Dim w As Single = CSng(bounds.Width * c.Width / total)
                    p.Graphics.DrawString(c.HeaderText, bold, Brushes.Black, New RectangleF(x, y, w, bold.GetHeight(p.Graphics)))
                    x += w
                Next
                y += bold.GetHeight(p.Graphics) + 4
                Dim i As Integer = first
                While i < MyBase.Rows.Count AndAlso y + f.GetHeight(p.Graphics) < bounds.Bottom
                    x = bounds.Left
                    For Each c As DataGridViewColumn In cols
                        Dim w As Single = CSng(bounds.Width * c.Width / total)
                        p.Graphics.DrawString(Convert.ToString(MyBase.Rows(i).Cells(c.Index).FormattedValue), f, Brushes.Black, New RectangleF(x, y, w, f.GetHeight(p.Graphics)))
                        x += w
                    Next
                    y += f.GetHeight(p.Graphics) + 2
                    i += 1
                End While
                p.HasMorePages = i < MyBase.Rows.Count
                Return i
            End Using
        End Function

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If CurrentCell IsNot Nothing AndAlso CurrentCell.RowIndex <> _lastRow Then
                _lastRow = CurrentCell.RowIndex
                RaiseEvent AfterRowActivate(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub OnCellEnter(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEnter(e)
            If _table IsNot Nothing AndAlso e.RowIndex >= 0 AndAlso e.RowIndex < _table.DefaultView.Count Then
                Dim cell As UltraGridCell = Rows(e.RowIndex).Cells(MyBase.Columns(e.ColumnIndex).Name)
                RaiseEvent BeforeCellActivate(Me, New CancelableCellEventArgs With {.Cell = cell})
                ShowValueList(cell, e.RowIndex, e.ColumnIndex)
            End If
        End Sub

        ''' <summary>A cell whose column takes its values from a drop-down: the drop-down shown over the cell, its pick written to the cell.</summary>
        Private Sub ShowValueList(ByVal cell As UltraGridCell, ByVal rowIndex As Integer, ByVal columnIndex As Integer)
            Dim list As UltraCombo = TryCast(cell.Column.ValueList, UltraCombo)
            If list Is Nothing Then Return
            If list.Parent IsNot Me Then
                list.Parent = Me
                AddHandler list.SelectionChangeCommitted, Sub() If CurrentCell IsNot Nothing Then Rows(CurrentCell.RowIndex).Cells(MyBase.Columns(CurrentCell.ColumnIndex).Name).Value = list.Value
            End If
            list.Bounds = GetCellDisplayRectangle(columnIndex, rowIndex, False)
            list.ShowValue(cell.Value)
            list.Visible = True
            list.BringToFront()
        End Sub

        Protected Overrides Sub OnCellLeave(ByVal e As DataGridViewCellEventArgs)
            RaiseEvent BeforeCellDeactivate(Me, New CancelEventArgs)
            For Each c As Control In Controls
                If TypeOf c Is UltraCombo Then c.Visible = False
            Next
            MyBase.OnCellLeave(e)
        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            MyBase.OnCellBeginEdit(e)
            If _dirtyRow <> e.RowIndex AndAlso _table IsNot Nothing AndAlso e.RowIndex < _table.DefaultView.Count Then _original = _table.DefaultView(e.RowIndex).Row.ItemArray
            If Not e.Cancel Then RaiseEvent AfterEnterEditMode(Me, EventArgs.Empty)
        End Sub

        ''' <summary>BeforeCellUpdate while the cell still holds its old value; the edit undone when it is cancelled.</summary>
        Private Function CellUpdateCancelled(ByVal rowIndex As Integer, ByVal columnIndex As Integer, ByVal newValue As Object) As Boolean
            If _clickCommitted OrElse Not IsCurrentCellInEditMode OrElse Convert.ToString(newValue) = Convert.ToString(CurrentCell.FormattedValue) Then Return False
            If _table Is Nothing OrElse rowIndex >= _table.DefaultView.Count Then Return False
            Dim args As New BeforeCellUpdateEventArgs With {.Cell = Rows(rowIndex).Cells(MyBase.Columns(columnIndex).Name), .NewValue = newValue}
            RaiseEvent BeforeCellUpdate(Me, args)
            If args.Cancel Then
                Dim editing As IDataGridViewEditingCell = TryCast(CurrentCell, IDataGridViewEditingCell)
                If editing IsNot Nothing Then editing.EditingCellFormattedValue = CurrentCell.FormattedValue
                CancelEdit()
            End If
            Return args.Cancel
        End Function

        Protected Overrides Sub OnCellValidating(ByVal e As DataGridViewCellValidatingEventArgs)
            MyBase.OnCellValidating(e)
            If CellUpdateCancelled(e.RowIndex, e.ColumnIndex, e.FormattedValue) Then e.Cancel = True
        End Sub

        ''' <summary>A check box clicked: BeforeCellUpdate first, then the tick committed unless it is cancelled.</summary>
        Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If Not TypeOf CurrentCell Is DataGridViewCheckBoxCell Then Return
            If CellUpdateCancelled(e.RowIndex, e.ColumnIndex, CurrentCell.EditedFormattedValue) Then Return
            _clickCommitted = True
            EndEdit()
            _clickCommitted = False
        End Sub

        ''' <summary>A row left with edits in progress: BeforeRowUpdate, and the edits undone when it is cancelled.</summary>
        Protected Overrides Sub OnRowLeave(ByVal e As DataGridViewCellEventArgs)
            CommitRow(e.RowIndex)
            MyBase.OnRowLeave(e)
        End Sub

        Private Sub CommitRow(ByVal index As Integer)
            If _table Is Nothing OrElse index <> _dirtyRow OrElse index >= _table.DefaultView.Count Then Return
            _dirtyRow = -1
            Dim args As New CancelableRowEventArgs With {.Row = Rows(index)}
            RaiseEvent BeforeRowUpdate(Me, args)
            If args.Cancel Then _table.DefaultView(index).Row.ItemArray = _original
        End Sub

        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If e.RowIndex >= 0 Then _dirtyRow = e.RowIndex
        End Sub

        Protected Overrides Sub OnSorted(ByVal e As EventArgs)
            MyBase.OnSorted(e)
            Dim band As UltraGridBand = _layout.Bands(0)
            band.SortedColumns.Clear()
            If SortedColumn IsNot Nothing AndAlso band.Columns.Exists(SortedColumn.Name) Then band.SortedColumns.Add(band.Columns(SortedColumn.Name))
            RaiseEvent AfterSortChange(Me, New BandEventArgs With {.Band = band})
        End Sub

        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            ' Data errors are dropped with no message and no event, while Infragistics reports
            ' them through its Error event and a message box.
            e.ThrowException = False
        End Sub
    End Class

    ''' <summary>A drop-down list of the rows of a DataTable (or of strings); the text is the first column.</summary>
    Public Class UltraCombo
        Inherits ComboBox
        Implements UltraGridBase, IGridHost, ISupportInitialize

        Private _table As DataTable
        Private ReadOnly _layout As UltraGridLayout
        Private _filling As Boolean
        Public Appearance As New Appearance
        Public BorderStyle As UIElementBorderStyle
        ''' <summary>
        ''' Not applied to typed text here, unlike Infragistics.
        ''' </summary>
        Public CharacterCasing As CharacterCasing
        Public DisplayStyle As EmbeddableElementDisplayStyle
        Public UseOsThemes As DefaultableBoolean
        Public UseFlatMode As DefaultableBoolean
        Public DrawFilter As IUIElementDrawFilter
        ''' <summary>
        ''' Not enforced: typed text outside the list stays as the value, where Infragistics rejects
        ''' it.
        ''' </summary>
        Public LimitToList As Boolean

        Public Event InitializeLayout As EventHandler(Of InitializeLayoutEventArgs)
        Public Event AfterCloseUp As EventHandler
        Public Event ValueChanged As EventHandler
        Public Event RowSelected As EventHandler(Of RowSelectedEventArgs)

        Public Sub New()
            _layout = New UltraGridLayout(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property DisplayLayout() As UltraGridLayout
            Get
                Return _layout
            End Get
        End Property

        Public Shadows Property DataSource() As Object
            Get
                Return _table
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is DataSet Then value = CType(value, DataSet).Tables(0)
                If TypeOf value Is String() Then
                    Dim t As New DataTable
                    t.Columns.Add("Value", GetType(String))
                    For Each s As String In CType(value, String())
                        t.Rows.Add(s)
                    Next
                    value = t
                End If
                If _table IsNot Nothing Then RemoveHandler _table.DefaultView.ListChanged, AddressOf TableChanged
                _table = TryCast(value, DataTable)
                _layout.Bind(_table)
                If _table IsNot Nothing Then
                    RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(_layout))
                    AddHandler _table.DefaultView.ListChanged, AddressOf TableChanged
                End If
                Fill()
            End Set
        End Property

        ''' <summary>The value shown without the pick events, as when the combo serves a grid cell.</summary>
        Friend Sub ShowValue(ByVal shown As Object)
            _filling = True
            Try
                Value = shown
            Finally
                _filling = False
            End Try
        End Sub

        ''' <summary>Rows added to the table or changed after binding are shown in the list.</summary>
        Private Sub TableChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            Fill()
        End Sub

        Private Sub Fill()
            _filling = True
            Try
                Dim text As String = MyBase.Text
                Items.Clear()
                If _table IsNot Nothing AndAlso _table.Columns.Count > 0 Then
                    For Each v As DataRowView In _table.DefaultView
                        Items.Add(Convert.ToString(v(0)))
                    Next
                End If
                MyBase.Text = text
            Finally
                _filling = False
            End Try
        End Sub

        Private ReadOnly Property Table() As DataTable Implements IGridHost.Table
            Get
                Return _table
            End Get
        End Property
        ''' <summary>
        ''' Column settings have no effect on the combo, which lists only the first column;
        ''' Infragistics shows its drop-down as a grid of these columns.
        ''' </summary>
        Private Sub ApplyColumn(ByVal column As UltraGridColumn) Implements IGridHost.ApplyColumn
        End Sub
        Private Sub ShowRow(ByVal index As Integer) Implements IGridHost.ShowRow
        End Sub
        Private Function IsRowSelected(ByVal index As Integer) As Boolean Implements IGridHost.RowSelected
            Return SelectedIndex = index
        End Function
        Private Sub SelectRow(ByVal index As Integer, ByVal value As Boolean) Implements IGridHost.SelectRow
            If value Then SelectedIndex = index
        End Sub
        Private Sub Activate(ByVal index As Integer) Implements IGridHost.Activate
            SelectedIndex = index
        End Sub

        Public ReadOnly Property Rows() As RowsCollection Implements UltraGridBase.Rows
            Get
                Return New RowsCollection(_layout.Bands(0))
            End Get
        End Property

        Public Property SelectedRow() As UltraGridRow
            Get
                If _table Is Nothing OrElse SelectedIndex < 0 OrElse SelectedIndex >= _table.DefaultView.Count Then Return Nothing
                Return Rows(SelectedIndex)
            End Get
            Set(ByVal value As UltraGridRow)
                SelectedIndex = If(value Is Nothing, -1, value.Index)
            End Set
        End Property

        ''' <summary>The first column of the selected row, or the text typed when no row fits.</summary>
        Public Property Value() As Object
            Get
                Dim r As UltraGridRow = SelectedRow
                If r IsNot Nothing Then Return r.Cells(0).Value
                Return MyBase.Text
            End Get
            Set(ByVal value As Object)
                Dim s As String = Convert.ToString(value)
                Dim i As Integer = FindStringExact(s)
                If i >= 0 Then
                    SelectedIndex = i
                Else
                    SelectedIndex = -1
                    MyBase.Text = s
                End If
            End Set
        End Property

        Public Property IsDroppedDown() As Boolean
            Get
                Return DroppedDown
            End Get
            Set(ByVal value As Boolean)
                DroppedDown = value
            End Set
        End Property

        Public Sub PerformAction(ByVal action As UltraComboAction)
            DroppedDown = (action = UltraComboAction.Dropdown)
        End Sub

        Public Function GetRow(ByVal which As ChildRow) As UltraGridRow
            Return Rows.Edge(which)
        End Function

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If _filling Then Return
            RaiseEvent RowSelected(Me, New RowSelectedEventArgs With {.Row = SelectedRow})
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If Not _filling AndAlso SelectedIndex < 0 Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnDropDownClosed(ByVal e As EventArgs)
            MyBase.OnDropDownClosed(e)
            RaiseEvent AfterCloseUp(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>A drop-down of a grid column; the program names it only as a parameter type.</summary>
    Public Class UltraDropDown
        Inherits UltraCombo
    End Class

End Namespace

Namespace Global.Infragistics.Win.UltraWinMaskedEdit
    Public Enum MaskMode
        Raw
        IncludeBoth
    End Enum
End Namespace
