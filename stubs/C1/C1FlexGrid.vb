' Stand-in for ComponentOne's C1.Win.C1FlexGrid.C1FlexGrid (not served by any registry), written from
' the suite's callers only. The grid keeps its own rows and columns (row 0 and column 0 fixed, as the
' callers expect), reads and writes a bound DataTable/DataView by column name in any case, and shows
' itself through a Windows Forms DataGridView.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace C1.Win.C1FlexGrid

    Public Enum AggregateEnum
        Clear
        Sum
    End Enum
    Public Enum SubtotalPositionEnum
        AboveData
        BelowData
    End Enum
    Public Enum FocusRectEnum
        None
    End Enum
    Public Enum KeyActionEnum
        MoveAcross
    End Enum
    Public Enum SelectionModeEnum
        Row
    End Enum
    Public Enum ShowButtonsEnum
        WithFocus
        WhenEditing
        None
    End Enum
    Public Enum VisualStyle
        System
    End Enum

    ''' <summary>One grid column; a bound column reads its DataTable column named Name.</summary>
    Public Class Column
        Inherits RowCol
        Friend DataField As String
        Private _name As String = ""
        Private _caption As String = ""
        Private _visible As Boolean = True
        Private _width As Integer = -1
        Private _format As String = ""
        Public Property DataType As Type
        ''' <summary>
        ''' These column settings are only stored in this stub, and all of the view's columns are
        ''' not sortable. In C1FlexGrid these settings control whether users can resize, sort and
        ''' edit the column.
        ''' </summary>
        Public Property AllowResizing As Boolean = True
        Public Property AllowSorting As Boolean = True
        Public Property AllowEditing As Boolean = True
        Public Property TextAlign As Integer
        Public Property TextAlignFixed As Integer

        Public ReadOnly Property Index As Integer
            Get
                Return If(Grid Is Nothing, -1, Grid.ColList.IndexOf(Me))
            End Get
        End Property
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = If(value, "") : Changed()
            End Set
        End Property
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "") : Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Changed()
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value : Changed()
            End Set
        End Property
        Public Property Format As String
            Get
                Return _format
            End Get
            Set(value As String)
                _format = If(value, "") : If Grid IsNot Nothing Then Grid.LayoutChanged()
            End Set
        End Property
        Private Sub Changed()
            If Grid IsNot Nothing Then Grid.ColumnChanged(Me)
        End Sub
    End Class

    ''' <summary>One grid row: a data row of the bound view, a subtotal row or a row of its own values.</summary>
    Public Class Row
        Inherits RowCol
        Friend Data As DataRowView
        Friend Values As New Dictionary(Of Column, Object)
        Friend IsNode As Boolean
        Friend Level As Integer

        Private ReadOnly Property Index As Integer
            Get
                Return Grid.RowList.IndexOf(Me)
            End Get
        End Property
        Default Public Property Item(col As Integer) As Object
            Get
                Return Grid(Index, col)
            End Get
            Set(value As Object)
                Grid(Index, col) = value
            End Set
        End Property
        Default Public Property Item(colName As String) As Object
            Get
                Return Grid(Index, colName)
            End Get
            Set(value As Object)
                Grid(Index, colName) = value
            End Set
        End Property
    End Class

    ''' <summary>What rows and columns share: the grid they belong to.</summary>
    Public MustInherit Class RowCol
        Friend Grid As C1FlexGrid
    End Class

    ''' <summary>Rows or columns of a grid: a count that can be set, the fixed ones first.</summary>
    Public MustInherit Class RowColCollection(Of T As {RowCol, New})
        Implements IEnumerable
        Protected ReadOnly Grid As C1FlexGrid
        Private ReadOnly _list As List(Of T)
        Private _fixed As Integer = 1
        Friend Sub New(grid As C1FlexGrid, list As List(Of T))
            Me.Grid = grid
            _list = list
        End Sub
        Public Property Count As Integer
            Get
                Return _list.Count
            End Get
            Set(value As Integer)
                While _list.Count > Math.Max(value, 0)
                    _list.RemoveAt(_list.Count - 1)
                End While
                While _list.Count < value
                    _list.Add(New T With {.Grid = Grid})
                End While
                Grid.LayoutChanged()
            End Set
        End Property
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = value : Grid.LayoutChanged()
            End Set
        End Property
        Public Function Add() As T
            Count += 1
            Return _list(Count - 1)
        End Function
        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return _list(index)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public Class ColumnCollection
        Inherits RowColCollection(Of Column)
        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid, grid.ColList)
        End Sub
        ''' <summary>Column by name, in any case.</summary>
        Default Public Overloads ReadOnly Property Item(name As String) As Column
            Get
                Dim i As Integer = IndexOf(name)
                If i < 0 Then Throw New ArgumentException("No column named '" & name & "'.")
                Return Grid.ColList(i)
            End Get
        End Property
        Private Function IndexOf(name As String) As Integer
            Return Grid.ColList.FindIndex(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Class RowCollection
        Inherits RowColCollection(Of Row)
        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid, grid.RowList)
        End Sub
        ''' <summary>
        ''' This value is only stored here, and row height is left to the DataGridView. C1FlexGrid
        ''' uses Rows.DefaultSize as the height of its rows.
        ''' </summary>
        Public Property DefaultSize As Integer = 19
    End Class

    Public Class CellStyle
        Private ReadOnly _apply As Action(Of CellStyle)
        Private _back As Color = Color.Empty
        Friend Sub New(apply As Action(Of CellStyle))
            _apply = apply
        End Sub
        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value : _apply(Me)
            End Set
        End Property
    End Class

    Public Class CellStyleCollection
        Public ReadOnly Property Normal As CellStyle
        Public ReadOnly Property Alternate As CellStyle
        Friend Sub New(view As DataGridView)
            Normal = New CellStyle(Sub(s) ApplyTo(view.DefaultCellStyle, s))
            Alternate = New CellStyle(Sub(s) ApplyTo(view.AlternatingRowsDefaultCellStyle, s))
        End Sub
        Private Shared Sub ApplyTo(target As DataGridViewCellStyle, s As CellStyle)
            ' Only fully opaque back colours reach the view, and these styles carry no other
            ' setting. C1FlexGrid cell styles also hold fonts, fore colours and alignment.
            If s.BackColor.A = 255 Then target.BackColor = s.BackColor
        End Sub
    End Class

    <DefaultEvent("DoubleClick")>
    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Friend ReadOnly ColList As New List(Of Column)
        Friend ReadOnly RowList As New List(Of Row)
        Protected Friend ReadOnly View As New DataGridView
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly _rows As RowCollection
        Private ReadOnly _styles As CellStyleCollection
        Private _dataSource As Object
        Private _dataView As DataView
        Private _row As Integer = -1
        Private _initializing As Boolean
        Private _syncing As Boolean
        Private _columnInfo As String = ""

        Public Sub New()
            _cols = New ColumnCollection(Me)
            _rows = New RowCollection(Me)
            _styles = New CellStyleCollection(View)
            _rows.Count = 1
            View.Dock = DockStyle.Fill
            View.AllowUserToAddRows = False
            View.AllowUserToDeleteRows = False
            ' AllowEditing therefore starts as False in this stub, whereas C1FlexGrid starts with
            ' editing allowed.
            View.ReadOnly = True
            View.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            View.MultiSelect = False
            Controls.Add(View)
            AddHandler View.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler View.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler View.CurrentCellChanged, AddressOf View_CurrentCellChanged
            AddHandler View.CellValueChanged, AddressOf View_CellValueChanged
        End Sub

#Region "Designer values (kept as given)"
        ''' <summary>
        ''' These designer values are only stored and change nothing on screen in this stub. In
        ''' C1FlexGrid they set the borders, focus rectangle, Enter and Tab key actions, selection
        ''' mode, buttons, cursor and visual style.
        ''' </summary>
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum
        Public Property FocusRect As FocusRectEnum
        Public Property KeyActionEnter As KeyActionEnum
        Public Property KeyActionTab As KeyActionEnum
        Public Property SelectionMode As SelectionModeEnum
        Public Property ShowButtons As ShowButtonsEnum
        Public Property ShowCursor As Boolean
        Public Property StyleInfo As String
        Public Property VisualStyle As VisualStyle
        Public Property SubtotalPosition As SubtotalPositionEnum = SubtotalPositionEnum.BelowData

        Public Property AllowEditing As Boolean
            Get
                Return Not View.ReadOnly
            End Get
            Set(value As Boolean)
                View.ReadOnly = Not value
            End Set
        End Property

        ''' <summary>Column layout as text: "count,fixed,...,Columns:i{Name:"x";Caption:"y";Width:n;DataType:System.T;Visible:False;}" + TAB per column.</summary>
        Public Property ColumnInfo As String
            Get
                Return _columnInfo
            End Get
            Set(value As String)
                _columnInfo = If(value, "")
                ApplyColumnInfo(_columnInfo)
            End Set
        End Property
#End Region

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property
        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property
        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property

        ''' <summary>The cursor row (grid index, heading rows included), -1 when none.</summary>
        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                _row = value
                Dim r As Integer = value - _rows.Fixed
                If Not _syncing AndAlso r >= 0 AndAlso r < View.Rows.Count Then
                    Dim c = View.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(x) x.Visible)
                    If c IsNot Nothing Then
                        _syncing = True
                        Try
                            View.CurrentCell = View.Rows(r).Cells(c.Index)
                        Catch ex As Exception
                            ' The view refuses the cell while it lays out; the grid keeps its own cursor row.
                        Finally
                            _syncing = False
                        End Try
                    End If
                End If
            End Set
        End Property

        ''' <summary>A DataTable, DataView or DataSet (its first table); Nothing unbinds.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                If _dataView IsNot Nothing Then RemoveHandler _dataView.ListChanged, AddressOf Data_ListChanged
                _dataSource = value
                _dataView = Nothing
                If TypeOf value Is DataTable Then
                    _dataView = DirectCast(value, DataTable).DefaultView
                ElseIf TypeOf value Is DataView Then
                    _dataView = DirectCast(value, DataView)
                ElseIf TypeOf value Is DataSet AndAlso DirectCast(value, DataSet).Tables.Count > 0 Then
                    _dataView = DirectCast(value, DataSet).Tables(0).DefaultView
                ElseIf value IsNot Nothing Then
                    ' This stub binds only a DataTable, DataView or DataSet and throws for
                    ' anything else. C1FlexGrid also binds other list sources, such as a
                    ' BindingSource.
                    Throw New ArgumentException("DataSource must be a DataTable, DataView or DataSet.")
                End If
                Bind()
            End Set
        End Property

        Private Sub Bind()
            _syncing = True
            Try
                _cols.Count = Math.Min(_cols.Count, _cols.Fixed)
                If _dataView IsNot Nothing Then
                    For Each dc As DataColumn In _dataView.Table.Columns
                        Dim c As Column = _cols.Add()
                        c.Name = dc.ColumnName
                        c.Caption = dc.Caption
                        c.DataType = dc.DataType
                        c.DataField = dc.ColumnName
                    Next
                    AddHandler _dataView.ListChanged, AddressOf Data_ListChanged
                End If
            Finally
                _syncing = False
            End Try
            LoadDataRows()
            _row = If(RowList.Count > _rows.Fixed, _rows.Fixed, -1)
            SyncView()
        End Sub

        Private Sub LoadDataRows()
            RowList.RemoveRange(Math.Min(_rows.Fixed, RowList.Count), RowList.Count - Math.Min(_rows.Fixed, RowList.Count))
            While RowList.Count < _rows.Fixed
                RowList.Add(New Row With {.Grid = Me})
            End While
            If _dataView Is Nothing Then Return
            For Each drv As DataRowView In _dataView
                RowList.Add(New Row With {.Grid = Me, .Data = drv})
            Next
        End Sub

        Private Sub Data_ListChanged(sender As Object, e As ListChangedEventArgs)
            If _syncing OrElse e.ListChangedType = ListChangedType.ItemChanged Then Return
            LoadDataRows()
            If _row >= RowList.Count Then _row = RowList.Count - 1
            If _row < _rows.Fixed Then _row = If(RowList.Count > _rows.Fixed, _rows.Fixed, -1)
            SyncView()
        End Sub

        ''' <summary>Re-reads the bound view (its filter and sort may have changed) and repaints.</summary>
        Public Overrides Sub Refresh()
            If _dataView IsNot Nothing Then
                Dim keep As Integer = _row
                LoadDataRows()
                _row = If(keep >= _rows.Fixed AndAlso keep < RowList.Count, keep, If(RowList.Count > _rows.Fixed, _rows.Fixed, -1))
            End If
            SyncView()
            MyBase.Refresh()
        End Sub

        Public Sub AutoSizeCols()
            View.AutoResizeColumns()
        End Sub

#Region "Cells"
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(value As Object)
                SetData(row, col, value)
            End Set
        End Property
        ''' <summary>Cell by row and column name (any case).</summary>
        Default Public Property Item(row As Integer, colName As String) As Object
            Get
                Return GetData(row, _cols(colName).Index)
            End Get
            Set(value As Object)
                SetData(row, _cols(colName).Index, value)
            End Set
        End Property

        Private Function GetData(row As Integer, col As Integer) As Object
            Dim c As Column = ColList(col)
            If row < _rows.Fixed Then Return c.Caption
            Dim r As Row = RowList(row)
            Dim v As Object = Nothing
            If r.Data IsNot Nothing AndAlso Not String.IsNullOrEmpty(c.DataField) Then
                v = r.Data(c.DataField)
            Else
                r.Values.TryGetValue(c, v)
            End If
            Return If(TypeOf v Is DBNull, Nothing, v)
        End Function

        Private Sub SetData(row As Integer, col As Integer, value As Object)
            Dim c As Column = ColList(col)
            If row < _rows.Fixed Then
                c.Caption = CStr(value)
                Return
            End If
            Dim r As Row = RowList(row)
            If r.Data IsNot Nothing AndAlso Not String.IsNullOrEmpty(c.DataField) Then
                _syncing = True
                Try
                    r.Data(c.DataField) = If(value, DBNull.Value)
                Finally
                    _syncing = False
                End Try
            Else
                r.Values(c) = value
            End If
            ShowCell(row, col)
        End Sub

        Private Function FormatValue(c As Column, v As Object) As Object
            If v Is Nothing Then Return Nothing
            If c.Format <> "" AndAlso TypeOf v Is IFormattable Then
                Return DirectCast(v, IFormattable).ToString(c.Format, CultureInfo.CurrentCulture)
            End If
            Return v
        End Function
#End Region

#Region "Subtotals"
        ''' <summary>Clears the subtotal rows.</summary>
        Public Sub Subtotal(aggregate As AggregateEnum)
            If aggregate = AggregateEnum.Clear Then
                RowList.RemoveAll(Function(r) r.IsNode)
                SyncView()
            End If
        End Sub

        ''' <summary>Adds the sum of column totalOn over the data rows into the subtotal row of this
        ''' level (groupOn -1: one grand total over the whole grid), above or below the data as
        ''' SubtotalPosition says.</summary>
        Public Sub Subtotal(aggregate As AggregateEnum, level As Integer, groupOn As Integer, totalOn As Integer, caption As String)
            If aggregate = AggregateEnum.Clear Then Subtotal(aggregate) : Return
            ' This stub keeps one subtotal row per level and sums every data row into it whatever
            ' groupOn says, and it never writes caption. C1FlexGrid instead inserts a subtotal row
            ' at each change of value in column groupOn and shows caption in it.
            Dim node As Row = RowList.FirstOrDefault(Function(r) r.IsNode AndAlso r.Level = level)
            If node Is Nothing Then
                node = New Row With {.Grid = Me, .IsNode = True, .Level = level}
                If SubtotalPosition = SubtotalPositionEnum.AboveData Then
                    RowList.Insert(_rows.Fixed, node)
                Else
                    RowList.Add(node)
                End If
            End If
            Dim vals As New List(Of Decimal)
            For i As Integer = _rows.Fixed To RowList.Count - 1
                If RowList(i).IsNode Then Continue For
                Dim v As Object = GetData(i, totalOn)
                If v IsNot Nothing AndAlso IsNumeric(v) Then vals.Add(Convert.ToDecimal(v))
            Next
            node.Values(ColList(totalOn)) = vals.Sum()
            SyncView()
        End Sub
#End Region

#Region "Column layout text"
        Private Sub ApplyColumnInfo(info As String)
            If String.IsNullOrEmpty(info) Then Return
            Dim head As String = info
            Dim p As Integer = info.IndexOf("Columns:", StringComparison.Ordinal)
            If p >= 0 Then head = info.Substring(0, p)
            Dim nums = head.Split(","c)
            Dim n As Integer
            If nums.Length > 0 AndAlso Integer.TryParse(nums(0), n) Then _cols.Count = n
            If nums.Length > 1 AndAlso Integer.TryParse(nums(1), n) Then _cols.Fixed = n
            If p < 0 Then Return
            For Each m As Match In Regex.Matches(info.Substring(p + 8), "(\d+)\{([^}]*)\}")
                Dim i As Integer = Integer.Parse(m.Groups(1).Value)
                If i >= _cols.Count Then _cols.Count = i + 1
                Dim c As Column = ColList(i)
                For Each kv As Match In Regex.Matches(m.Groups(2).Value, "(\w+):(""(?:[^""\\]|\\.)*""|[^;]*);?")
                    Dim v As String = kv.Groups(2).Value
                    If v.Length >= 2 AndAlso v.StartsWith("""") Then v = v.Substring(1, v.Length - 2).Replace("\""", """")
                    Select Case kv.Groups(1).Value.ToLowerInvariant()
                        Case "name" : c.Name = v
                        Case "caption" : c.Caption = v
                        Case "width" : Integer.TryParse(v, c.Width)
                        Case "visible" : c.Visible = Not v.Equals("False", StringComparison.OrdinalIgnoreCase)
                        Case "datatype" : c.DataType = If(Type.GetType(v), Type.GetType("System." & v))
                        Case "format" : c.Format = v
                    End Select
                Next
            Next
        End Sub
#End Region

#Region "Showing through the DataGridView"
        Friend Sub LayoutChanged()
            If Not _syncing Then SyncView()
        End Sub

        Friend Sub ColumnChanged(c As Column)
            Dim vi As Integer = c.Index - _cols.Fixed
            If _syncing OrElse vi < 0 OrElse vi >= View.Columns.Count Then Return
            View.Columns(vi).HeaderText = c.Caption
            View.Columns(vi).Name = c.Name
            View.Columns(vi).Visible = c.Visible
            If c.Width > 0 Then View.Columns(vi).Width = c.Width
        End Sub

        Private Sub ShowCell(row As Integer, col As Integer)
            Dim r As Integer = row - _rows.Fixed, vc As Integer = col - _cols.Fixed
            If _syncing OrElse r < 0 OrElse vc < 0 OrElse r >= View.Rows.Count OrElse vc >= View.Columns.Count Then Return
            _syncing = True
            Try
                View.Rows(r).Cells(vc).Value = FormatValue(ColList(col), GetData(row, col))
            Finally
                _syncing = False
            End Try
        End Sub

        Private Sub SyncView()
            If _initializing Then Return
            Dim wasSyncing As Boolean = _syncing
            _syncing = True
            Try
                View.Rows.Clear()
                View.Columns.Clear()
                View.RowHeadersVisible = _cols.Fixed > 0
                For i As Integer = _cols.Fixed To ColList.Count - 1
                    Dim c As Column = ColList(i)
                    Dim vc As New DataGridViewTextBoxColumn With {.Name = c.Name, .HeaderText = c.Caption, .Visible = c.Visible, .SortMode = DataGridViewColumnSortMode.NotSortable}
                    If c.Width > 0 Then vc.Width = c.Width
                    View.Columns.Add(vc)
                Next
                If View.Columns.Count > 0 Then
                    For r As Integer = _rows.Fixed To RowList.Count - 1
                        Dim cells(View.Columns.Count - 1) As Object
                        For i As Integer = 0 To cells.Length - 1
                            cells(i) = FormatValue(ColList(i + _cols.Fixed), GetData(r, i + _cols.Fixed))
                        Next
                        View.Rows.Add(cells)
                    Next
                End If
            Finally
                _syncing = wasSyncing
            End Try
            If Not wasSyncing Then Row = _row
        End Sub

        Private Sub View_CurrentCellChanged(sender As Object, e As EventArgs)
            If _syncing OrElse View.CurrentCell Is Nothing Then Return
            _row = View.CurrentCell.RowIndex + _rows.Fixed
        End Sub

        Private Sub View_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
            If _syncing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim col As Integer = e.ColumnIndex + _cols.Fixed
            Dim v As Object = View.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            Dim t As Type = ColList(col).DataType
            If v IsNot Nothing AndAlso t IsNot Nothing AndAlso Not t.IsInstanceOfType(v) Then
                v = Convert.ChangeType(v, t, CultureInfo.CurrentCulture)
            End If
            SetData(e.RowIndex + _rows.Fixed, col, v)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            SyncView()
        End Sub
#End Region
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        FixedSingle
        XpThemes
        Flat
    End Enum
End Namespace
