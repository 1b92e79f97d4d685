' Stand-in for the ComponentOne FlexGrid (not served by NuGet): the grid control itself,
' C1FlexGridBase / C1FlexGrid, written from the callers in 006, 010, 016, 024, 027 and 028.
' It holds the cells, rows, columns, styles and images, paints them (fixed and frozen parts,
' selection, alternate rows, merged cells, images), edits, sorts, binds to a DataTable or
' DataView and raises the events the callers handle. SaveExcel is in Excel.vb.
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Globalization
Imports System.Text
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    ''' <summary>The scrolling control the grid is built on: a border and two scroll bars.</summary>
    Public Class ScrollableControl
        Inherits Control
        Friend ReadOnly VBar As New VScrollBar()
        Friend ReadOnly HBar As New HScrollBar()
        Private _border As BorderStyleEnum = BorderStyleEnum.Fixed3D
        Private _bars As ScrollBars = ScrollBars.Both

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable Or ControlStyles.SupportsTransparentBackColor, True)
            VBar.Visible = False : HBar.Visible = False
            VBar.Cursor = Cursors.Default : HBar.Cursor = Cursors.Default
            Controls.Add(VBar) : Controls.Add(HBar)
        End Sub
        Public Property BorderStyle() As BorderStyleEnum
            Get
                Return _border
            End Get
            Set(ByVal value As BorderStyleEnum)
                _border = value : PerformLayout() : Invalidate()
            End Set
        End Property
        Public Property ScrollBars() As ScrollBars
            Get
                Return _bars
            End Get
            Set(ByVal value As ScrollBars)
                _bars = value : PerformLayout()
            End Set
        End Property
        Protected ReadOnly Property BorderWidth() As Integer
            Get
                Select Case _border
                    Case BorderStyleEnum.None : Return 0
                    Case BorderStyleEnum.FixedSingle : Return 1
                    Case Else : Return 2
                End Select
            End Get
        End Property
        ''' <summary>The area inside the border and the scroll bars shown.</summary>
        Protected ReadOnly Property InnerRect() As Rectangle
            Get
                Dim b As Integer = BorderWidth
                Dim w As Integer = ClientSize.Width - 2 * b - If(VBar.Visible, VBar.Width, 0)
                Dim h As Integer = ClientSize.Height - 2 * b - If(HBar.Visible, HBar.Height, 0)
                Return New Rectangle(b, b, Math.Max(0, w), Math.Max(0, h))
            End Get
        End Property
        Protected Sub PaintBorder(ByVal g As Graphics)
            Dim r As New Rectangle(0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            Select Case _border
                Case BorderStyleEnum.FixedSingle
                    g.DrawRectangle(SystemPens.WindowFrame, r)
                ' XpThemes gets the same sunken 3D border as Fixed3D here, while the real grid
                ' draws a visual-styles border for it.
                Case BorderStyleEnum.Fixed3D, BorderStyleEnum.XpThemes
                    ControlPaint.DrawBorder3D(g, New Rectangle(0, 0, ClientSize.Width, ClientSize.Height), Border3DStyle.Sunken)
            End Select
        End Sub
    End Class
End Namespace

Namespace C1.Win.C1FlexGrid
    ''' <summary>The tree settings (the callers set them to show no tree).</summary>
    Public Class GridTree
        Private ReadOnly _grid As C1FlexGridBase
        Private _style As TreeStyleFlags
        Private _color As Color = Color.DarkGray
        Friend Sub New(ByVal grid As C1FlexGridBase)
            _grid = grid
        End Sub
        Public Property Style() As TreeStyleFlags
            Get
                Return _style
            End Get
            Set(ByVal value As TreeStyleFlags)
                ' The style is stored and only triggers a repaint; nothing in the painting here
                ' draws a tree. In the real grid, a tree style other than none draws outline lines
                ' and nodes in the tree column.
                _style = value : _grid.Invalidate()
            End Set
        End Property
        Public Property LineColor() As Color
            Get
                Return _color
            End Get
            Set(ByVal value As Color)
                _color = value : _grid.Invalidate()
            End Set
        End Property
        Public Property Column() As Integer = -1
    End Class

    <DefaultProperty("ColumnInfo")> Partial Public Class C1FlexGridBase
        Inherits Util.BaseControls.ScrollableControl
        Implements ISupportInitialize

        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly _styles As CellStyleCollection
        Private ReadOnly _tree As GridTree
        Private _row As Integer = -1, _col As Integer = -1, _rowSel As Integer = -1, _colSel As Integer = -1
        Private _mouseRow As Integer = -1, _mouseCol As Integer = -1
        Private _topRow As Integer, _leftCol As Integer
        Private _dataSource As Object
        Private _view As DataView
        Private _binding As Boolean
        Private _editor As Control, _editorParent As Control, _editRow As Integer, _editCol As Integer
        Private _search As String = "", _searchTime As Date
        Private _resizeCol As Integer = -1, _resizeX As Integer
        Private _dragCol As Integer = -1, _dragRow As Integer = -1, _downPoint As Point, _dragging As Boolean
        Private _sortCol As Integer = -1, _sortOrder As SortFlags
        Private ReadOnly _tip As New ToolTip()

        Public Property AllowEditing() As Boolean = True
        Public Property AllowSorting() As AllowSortingEnum = AllowSortingEnum.SingleColumn
        Public Property AllowMerging() As AllowMergingEnum = AllowMergingEnum.None
        Public Property AllowFreezing() As AllowFreezingEnum = AllowFreezingEnum.None
        Public Property AllowDragging() As AllowDraggingEnum = AllowDraggingEnum.Columns
        Public Property AllowResizing() As Boolean = True
        Public Property AllowAddNew() As Boolean
        Public Property AllowDelete() As Boolean
        Public Property AutoResize() As Boolean = True
        Public Property AutoClipboard() As Boolean
        Public Property AutoGenerateColumns() As Boolean = True
        Public Property AutoSearch() As AutoSearchEnum = AutoSearchEnum.None
        Public Property ExtendLastCol() As Boolean
        Public Property FocusRect() As FocusRectEnum = FocusRectEnum.Light
        Public Property HighLight() As HighLightEnum = HighLightEnum.Always
        Public Property ShowCellLabels() As Boolean
        Public Property ShowSort() As Boolean = True
        ''' <summary>
        ''' Stored only: no code here reads DrawMode. OwnerDraw therefore raises no OwnerDrawCell
        ''' event, unlike in the real grid.
        ''' </summary>
        Public Property DrawMode() As DrawModeEnum = DrawModeEnum.Normal
        Public Property DropMode() As DropModeEnum = DropModeEnum.None
        Public Property DragMode() As DragModeEnum = DragModeEnum.Manual
        Friend DefaultColWidth As Integer = 64

        Public Event BeforeMouseDown As BeforeMouseDownEventHandler
        Public Event BeforeEdit As RowColEventHandler
        Public Event AfterEdit As RowColEventHandler
        Public Event KeyPressEdit As KeyPressEditEventHandler
        Public Event CellChanged As RowColEventHandler
        Public Event CellButtonClick As RowColEventHandler
        Public Event AfterSort As SortColEventHandler
        Public Event AfterDragRow As DragRowColEventHandler
        Public Event GridChanged As GridChangedEventHandler
        Public Event MouseHoverCell As EventHandler
        Public Event AfterResizeColumn As RowColEventHandler
        Public Event AfterScroll As RangeEventHandler
        Public Event AfterAddRow As RowColEventHandler
        Public Event LeaveCell As EventHandler
        Public Event EnterCell As EventHandler

        Public Sub New()
            _styles = New CellStyleCollection(Me)
            _tree = New GridTree(Me)
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            BackColor = SystemColors.Window : ForeColor = SystemColors.WindowText
            Styles.Fixed.BackColor = SystemColors.Control
            Styles.Fixed.ForeColor = SystemColors.ControlText
            Styles.Highlight.BackColor = SystemColors.Highlight
            Styles.Highlight.ForeColor = SystemColors.HighlightText
            Styles.EmptyArea.BackColor = SystemColors.AppWorkspace
            _rows.Count = 50 : _cols.Count = 10
            AddHandler VBar.ValueChanged, AddressOf OnBarScroll
            AddHandler HBar.ValueChanged, AddressOf OnBarScroll
        End Sub

        '--- structure ----------------------------------------------------------------------
        Public ReadOnly Property Rows() As RowCollection
            Get
                Return _rows
            End Get
        End Property
        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return _cols
            End Get
        End Property
        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property
        Public ReadOnly Property Tree() As GridTree
            Get
                Return _tree
            End Get
        End Property
        Friend ReadOnly Property DefaultRowHeight() As Integer
            Get
                Return Font.Height + 4
            End Get
        End Property

        ''' <summary>Cell record of (r, c); made when create is set, else Nothing if the cell holds nothing.</summary>
        Friend Function CellAt(ByVal r As Integer, ByVal c As Integer, ByVal create As Boolean) As CellData
            If r < 0 OrElse c < 0 OrElse r >= _rows.Count OrElse c >= _cols.Count Then
                If create Then Throw New IndexOutOfRangeException("Cell (" & r & ", " & c & ") is outside the grid.")
                Return Nothing
            End If
            Dim d As CellData = Nothing
            Dim cells As Dictionary(Of Integer, CellData) = _rows(r).Cells
            If Not cells.TryGetValue(_cols(c).Key, d) AndAlso create Then
                d = New CellData()
                cells(_cols(c).Key) = d
            End If
            Return d
        End Function

        '--- data ---------------------------------------------------------------------------
        Public Function GetData(ByVal row As Integer, ByVal col As Integer) As Object
            If row < 0 OrElse row >= _rows.Count OrElse col < 0 OrElse col >= _cols.Count Then Throw New IndexOutOfRangeException("Cell (" & row & ", " & col & ") is outside the grid.")
            Dim d As CellData = CellAt(row, col, False)
            Return If(d Is Nothing, Nothing, d.Value)
        End Function
        Public Function GetData(ByVal row As Integer, ByVal colName As String) As Object
            Return GetData(row, ColOf(colName))
        End Function
        Public Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object) As Boolean
            Return SetData(row, col, value, True)
        End Function
        Public Function SetData(ByVal row As Integer, ByVal colName As String, ByVal value As Object) As Boolean
            Return SetData(row, ColOf(colName), value, True)
        End Function
        ''' <summary>Stores a value; with coerce the value is changed to the column's DataType when it can be.</summary>
        Public Function SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object, ByVal coerce As Boolean) As Boolean
            If TypeOf value Is DBNull Then value = Nothing
            If coerce AndAlso value IsNot Nothing AndAlso row >= _rows.Fixed Then
                Dim t As Type = _cols(col).DataType
                If t IsNot Nothing AndAlso t IsNot GetType(Object) AndAlso Not t.IsInstanceOfType(value) Then
                    Try
                        If TypeOf value Is String AndAlso CStr(value) = "" Then
                            value = If(t Is GetType(String), CObj(""), Nothing)
                        Else
                            value = Convert.ChangeType(value, t, CultureInfo.CurrentCulture)
                        End If
                    Catch ex As Exception
                        Return False
                    End Try
                End If
            End If
            Dim d As CellData = CellAt(row, col, True)
            If Object.Equals(d.Value, value) Then Return True
            d.Value = value
            Dim drv As DataRowView = TryCast(_rows(row).DataSource, DataRowView)
            If drv IsNot Nothing AndAlso Not _binding AndAlso _cols(col).DataIndex >= 0 Then
                _binding = True
                Try
                    drv.Row(_cols(col).DataIndex) = If(value, CObj(DBNull.Value))
                Finally
                    _binding = False
                End Try
            End If
            InvalidateCell(row, col)
            RaiseEvent CellChanged(Me, New RowColEventArgs(row, col))
            Return True
        End Function

        ''' <summary>The text a cell shows: its value through the column's Format.</summary>
        Public Function GetDataDisplay(ByVal row As Integer, ByVal col As Integer) As String
            Dim v As Object = GetData(row, col)
            If v Is Nothing Then Return ""
            Dim fmt As String = If(row >= _rows.Fixed, _cols(col).Format, "")
            Dim f As IFormattable = TryCast(v, IFormattable)
            If f IsNot Nothing AndAlso Not String.IsNullOrEmpty(fmt) Then
                Try
                    Return f.ToString(fmt, CultureInfo.CurrentCulture)
                Catch ex As FormatException
                End Try
            End If
            Return v.ToString()
        End Function

        Public Function GetCellRange(ByVal row As Integer, ByVal col As Integer) As CellRange
            Return New CellRange(Me, row, col, row, col)
        End Function
        Public Function GetCellRange(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As CellRange
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function
        Public Sub SetCellImage(ByVal row As Integer, ByVal col As Integer, ByVal newImage As Image)
            CellAt(row, col, True).Image = newImage
            InvalidateCell(row, col)
        End Sub
        Public Function GetCellImage(ByVal row As Integer, ByVal col As Integer) As Image
            Dim d As CellData = CellAt(row, col, False)
            Return If(d Is Nothing, Nothing, d.Image)
        End Function

        ''' <summary>Clears content and/or style of a block of cells.</summary>
        Public Sub Clear(ByVal clearFlags As ClearFlags, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            GetCellRange(row1, col1, row2, col2).Clear(clearFlags)
        End Sub
        Public Sub Clear(ByVal clearFlags As ClearFlags)
            If _rows.Count > 0 AndAlso _cols.Count > 0 Then Clear(clearFlags, 0, 0, _rows.Count - 1, _cols.Count - 1)
        End Sub
        Public Sub Clear()
            Clear(ClearFlags.All)
        End Sub

        Private Function ColOf(ByVal name As String) As Integer
            Dim i As Integer = _cols.IndexOf(name)
            If i < 0 Then Throw New ArgumentException("Column '" & name & "' not found.")
            Return i
        End Function

        '--- data binding -------------------------------------------------------------------
        ''' <summary>A DataTable or DataView the grid shows its rows and writes edits back.</summary>
        Public Property DataSource() As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                If _view IsNot Nothing Then RemoveHandler _view.ListChanged, AddressOf OnListChanged
                _dataSource = value
                _view = Nothing
                ' Only a DataView or a DataTable is bound. Any other object is kept in DataSource
                ' but shows nothing. The real grid binds any list source, such as a BindingSource
                ' or a list of objects.
                If TypeOf value Is DataView Then
                    _view = DirectCast(value, DataView)
                ElseIf TypeOf value Is DataTable Then
                    _view = DirectCast(value, DataTable).DefaultView
                End If
                If _view IsNot Nothing Then
                    AddHandler _view.ListChanged, AddressOf OnListChanged
                    Bind(True)
                ElseIf value Is Nothing Then
                    For Each c As Column In _cols
                        c.DataIndex = -1
                    Next
                End If
            End Set
        End Property

        Private Sub OnListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            If Not _binding Then Bind(False)
        End Sub

        ''' <summary>Lays the view's rows into the grid below the fixed rows.</summary>
        Private Sub Bind(ByVal newSource As Boolean)
            Dim t As DataTable = _view.Table
            _binding = True
            Try
                Dim fixedCols As Integer = _cols.Fixed
                If newSource Then
                    Dim known As Boolean = False
                    For Each dc As DataColumn In t.Columns
                        If _cols.IndexOf(dc.ColumnName) >= 0 Then known = True
                    Next
                    If AutoGenerateColumns OrElse Not known Then
                        _cols.Count = fixedCols
                        For Each dc As DataColumn In t.Columns
                            Dim c As Column = _cols.Add()
                            c.Name = dc.ColumnName
                            c.Caption = If(String.IsNullOrEmpty(dc.Caption), dc.ColumnName, dc.Caption)
                            c.DataType = dc.DataType
                        Next
                    End If
                End If
                For Each c As Column In _cols
                    c.DataIndex = If(c.Name = "", -1, t.Columns.IndexOf(c.Name))
                Next
                For r As Integer = 0 To _rows.Fixed - 1
                    For Each c As Column In _cols
                        If c.DataIndex >= 0 AndAlso r = _rows.Fixed - 1 Then SetData(r, c.Index, c.Caption, False)
                    Next
                Next
                _rows.Count = _rows.Fixed
                _rows.List.Capacity = Math.Max(_rows.List.Capacity, _rows.Fixed + _view.Count)
                For i As Integer = 0 To _view.Count - 1
                    Dim rw As New Row() With {.Grid = Me, .DataSource = _view(i)}
                    rw._index = _rows.List.Count
                    _rows.List.Add(rw)
                    For Each c As Column In _cols
                        If c.DataIndex >= 0 Then
                            Dim v As Object = _view(i).Row(c.DataIndex)
                            If Not TypeOf v Is DBNull Then CellAt(rw.Index, c.Index, True).Value = v
                        End If
                    Next
                Next
            Finally
                _binding = False
            End Try
            If newSource AndAlso AutoResize Then AutoSizeCols()
            If _row >= _rows.Count Then _row = _rows.Count - 1 : _rowSel = _row
            LayoutChanged()
            RaiseEvent GridChanged(Me, New GridChangedEventArgs(GridChangedTypeEnum.GridChanged, -1, -1))
        End Sub

        '--- cursor and selection -----------------------------------------------------------
        Public Property Row() As Integer
            Get
                Return _row
            End Get
            Set(ByVal value As Integer)
                [Select](value, _col)
            End Set
        End Property
        Public Property Col() As Integer
            Get
                Return _col
            End Get
            Set(ByVal value As Integer)
                [Select](_row, value)
            End Set
        End Property
        Public Property RowSel() As Integer
            Get
                Return _rowSel
            End Get
            Set(ByVal value As Integer)
                [Select](_row, _col, value, _colSel, False)
            End Set
        End Property
        Public Property ColSel() As Integer
            Get
                Return _colSel
            End Get
            Set(ByVal value As Integer)
                [Select](_row, _col, _rowSel, value, False)
            End Set
        End Property
        Public ReadOnly Property Selection() As CellRange
            Get
                Return GetCellRange(_row, _col, _rowSel, _colSel)
            End Get
        End Property
        Public ReadOnly Property MouseRow() As Integer
            Get
                Return _mouseRow
            End Get
        End Property
        Public ReadOnly Property MouseCol() As Integer
            Get
                Return _mouseCol
            End Get
        End Property
        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer)
            [Select](row, col, row, col, True)
        End Sub
        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer, ByVal rowSel As Integer, ByVal colSel As Integer)
            [Select](row, col, rowSel, colSel, True)
        End Sub
        ''' <summary>Moves the cursor to (row, col) and selects up to (rowSel, colSel); -1 clears it.</summary>
        Public Overloads Overridable Sub [Select](ByVal row As Integer, ByVal col As Integer, ByVal rowSel As Integer, ByVal colSel As Integer, ByVal show As Boolean)
            FinishEditing(False)
            row = Math.Min(row, _rows.Count - 1) : rowSel = Math.Min(rowSel, _rows.Count - 1)
            col = Math.Min(col, _cols.Count - 1) : colSel = Math.Min(colSel, _cols.Count - 1)
            Dim moved As Boolean = row <> _row OrElse col <> _col
            ' Only LeaveCell and EnterCell are raised for a cursor move. The real grid also raises
            ' BeforeRowColChange, which can cancel the move, then AfterRowColChange, and
            ' BeforeSelChange and AfterSelChange for the selection.
            If moved Then RaiseEvent LeaveCell(Me, EventArgs.Empty)
            _row = row : _col = col : _rowSel = rowSel : _colSel = colSel
            If show AndAlso row >= 0 AndAlso col >= 0 Then ShowCell(row, col)
            Invalidate()
            If moved Then RaiseEvent EnterCell(Me, EventArgs.Empty)
        End Sub

        '--- scrolling and layout -----------------------------------------------------------
        Public Property TopRow() As Integer
            Get
                Return Math.Max(_topRow, _rows.Fixed + _rows.Frozen)
            End Get
            Set(ByVal value As Integer)
                Dim first As Integer = _rows.Fixed + _rows.Frozen
                SetBar(VBar, value - first)
            End Set
        End Property
        Public Property LeftCol() As Integer
            Get
                Return Math.Max(_leftCol, _cols.Fixed + _cols.Frozen)
            End Get
            Set(ByVal value As Integer)
                SetBar(HBar, value - (_cols.Fixed + _cols.Frozen))
            End Set
        End Property
        ''' <summary>The last row wholly or partly in view.</summary>
        Public ReadOnly Property BottomRow() As Integer
            Get
                Dim y As Integer = RowTop(TopRow), last As Integer = TopRow
                Dim h As Integer = InnerRect.Bottom
                For r As Integer = TopRow To _rows.Count - 1
                    If y >= h Then Exit For
                    last = r : y += _rows(r).HeightDisplay
                Next
                Return Math.Min(last, _rows.Count - 1)
            End Get
        End Property
        Public ReadOnly Property RightCol() As Integer
            Get
                Dim x As Integer = ColLeft(LeftCol), last As Integer = LeftCol
                For c As Integer = LeftCol To _cols.Count - 1
                    If x >= InnerRect.Right Then Exit For
                    last = c : x += _cols(c).WidthDisplay
                Next
                Return Math.Min(last, _cols.Count - 1)
            End Get
        End Property

        Private Sub SetBar(ByVal bar As ScrollBar, ByVal v As Integer)
            v = Math.Max(bar.Minimum, Math.Min(v, Math.Max(0, bar.Maximum - bar.LargeChange + 1)))
            If bar.Value <> v Then bar.Value = v Else OnBarScroll(bar, EventArgs.Empty)
        End Sub

        Private Sub OnBarScroll(ByVal sender As Object, ByVal e As EventArgs)
            Dim old As CellRange = GetCellRange(TopRow, LeftCol, BottomRow, RightCol)
            Dim nt As Integer = _rows.Fixed + _rows.Frozen + VBar.Value
            Dim nl As Integer = _cols.Fixed + _cols.Frozen + HBar.Value
            If nt = _topRow AndAlso nl = _leftCol Then Return
            _topRow = nt : _leftCol = nl
            FinishEditing(False)
            Invalidate()
            RaiseEvent AfterScroll(Me, New RangeEventArgs(old, GetCellRange(TopRow, LeftCol, BottomRow, RightCol)))
        End Sub

        ''' <summary>Called on every change of rows or columns: scroll bars and repaint.</summary>
        Friend Sub LayoutChanged()
            If _cols Is Nothing OrElse _rows Is Nothing Then Return
            If IsHandleCreated OrElse Visible Then PerformLayout()
            Invalidate()
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If _cols Is Nothing Then Return
            Dim b As Integer = BorderWidth
            Dim allW As Integer = 0, allH As Integer = 0
            For Each c As Column In _cols.List
                allW += c.WidthDisplay
            Next
            For Each r As Row In _rows.List
                allH += r.HeightDisplay
            Next
            Dim cw As Integer = ClientSize.Width - 2 * b, ch As Integer = ClientSize.Height - 2 * b
            Dim wantV As Boolean = (ScrollBars And ScrollBars.Vertical) <> 0 AndAlso allH > ch
            Dim wantH As Boolean = (ScrollBars And ScrollBars.Horizontal) <> 0 AndAlso allW > cw - If(wantV, VBar.Width, 0)
            If Not wantV AndAlso wantH Then wantV = (ScrollBars And ScrollBars.Vertical) <> 0 AndAlso allH > ch - HBar.Height
            VBar.Visible = wantV : HBar.Visible = wantH
            If wantV Then VBar.SetBounds(ClientSize.Width - b - VBar.Width, b, VBar.Width, ch - If(wantH, HBar.Height, 0))
            If wantH Then HBar.SetBounds(b, ClientSize.Height - b - HBar.Height, cw - If(wantV, VBar.Width, 0), HBar.Height)
            Dim inner As Rectangle = InnerRect
            SetupBar(VBar, _rows.Fixed + _rows.Frozen, _rows.Count, inner.Height - FixedHeight(), False)
            SetupBar(HBar, _cols.Fixed + _cols.Frozen, _cols.Count, inner.Width - FixedWidth(), True)
        End Sub

        Private Sub SetupBar(ByVal bar As ScrollBar, ByVal first As Integer, ByVal count As Integer, ByVal room As Integer, ByVal cols As Boolean)
            Dim n As Integer = Math.Max(0, count - first)
            ' how many of the last items fit in the room: the bar stops when they are in view
            Dim fit As Integer = 0, used As Integer = 0
            For i As Integer = count - 1 To first Step -1
                Dim s As Integer = If(cols, _cols(i).WidthDisplay, _rows(i).HeightDisplay)
                If used + s > room Then Exit For
                used += s : fit += 1
            Next
            fit = Math.Max(1, fit)
            bar.Minimum = 0
            bar.Maximum = Math.Max(0, n - 1)
            bar.LargeChange = Math.Min(fit, Math.Max(1, n))
            bar.SmallChange = 1
            If bar.Value > Math.Max(0, n - fit) Then bar.Value = Math.Max(0, n - fit)
            If Not bar.Visible AndAlso bar.Value <> 0 Then bar.Value = 0
            OnBarScroll(bar, EventArgs.Empty)
        End Sub

        Private Function FixedHeight() As Integer
            Dim h As Integer = 0
            For r As Integer = 0 To Math.Min(_rows.Fixed + _rows.Frozen, _rows.Count) - 1
                h += _rows(r).HeightDisplay
            Next
            Return h
        End Function
        Private Function FixedWidth() As Integer
            Dim w As Integer = 0
            For c As Integer = 0 To Math.Min(_cols.Fixed + _cols.Frozen, _cols.Count) - 1
                w += _cols(c).WidthDisplay
            Next
            Return w
        End Function

        ''' <summary>Left edge of column c in client coordinates as now scrolled.</summary>
        Friend Function ColLeft(ByVal c As Integer) As Integer
            Dim nf As Integer = _cols.Fixed + _cols.Frozen
            Dim x As Integer = InnerRect.Left
            If c < nf Then
                For i As Integer = 0 To c - 1
                    x += _cols(i).WidthDisplay
                Next
                Return x
            End If
            x += FixedWidth()
            If c >= LeftCol Then
                For i As Integer = LeftCol To c - 1
                    x += _cols(i).WidthDisplay
                Next
            Else
                For i As Integer = c To LeftCol - 1
                    x -= _cols(i).WidthDisplay
                Next
            End If
            Return x
        End Function
        Friend Function RowTop(ByVal r As Integer) As Integer
            Dim nf As Integer = _rows.Fixed + _rows.Frozen
            Dim y As Integer = InnerRect.Top
            If r < nf Then
                For i As Integer = 0 To r - 1
                    y += _rows(i).HeightDisplay
                Next
                Return y
            End If
            y += FixedHeight()
            If r >= TopRow Then
                For i As Integer = TopRow To r - 1
                    y += _rows(i).HeightDisplay
                Next
            Else
                For i As Integer = r To TopRow - 1
                    y -= _rows(i).HeightDisplay
                Next
            End If
            Return y
        End Function
        Private Function LastVisibleCol() As Integer
            For c As Integer = _cols.Count - 1 To 0 Step -1
                If _cols(c).Visible Then Return c
            Next
            Return -1
        End Function
        Private Function ColWidthShown(ByVal c As Integer) As Integer
            Dim w As Integer = _cols(c).WidthDisplay
            If ExtendLastCol AndAlso c = LastVisibleCol() Then w = Math.Max(w, InnerRect.Right - ColLeft(c))
            Return w
        End Function
        Friend Function GetCellRect(ByVal row As Integer, ByVal col As Integer) As Rectangle
            Return New Rectangle(ColLeft(col), RowTop(row), ColWidthShown(col), _rows(row).HeightDisplay)
        End Function

        ''' <summary>Scrolls so that the cell is in view.</summary>
        Public Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
            If row >= _rows.Fixed + _rows.Frozen AndAlso row < _rows.Count Then
                If row < TopRow Then
                    TopRow = row
                Else
                    While row > BottomRow AndAlso TopRow < row AndAlso RowTop(row) + _rows(row).HeightDisplay > InnerRect.Bottom
                        Dim t As Integer = TopRow
                        TopRow = t + 1
                        If TopRow = t Then Exit While
                    End While
                End If
            End If
            If col >= _cols.Fixed + _cols.Frozen AndAlso col < _cols.Count Then
                If col < LeftCol Then
                    LeftCol = col
                Else
                    While LeftCol < col AndAlso ColLeft(col) + _cols(col).WidthDisplay > InnerRect.Right
                        Dim l As Integer = LeftCol
                        LeftCol = l + 1
                        If LeftCol = l Then Exit While
                    End While
                End If
            End If
        End Sub

        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestInfo
            Dim r As Integer = RowAt(y), c As Integer = ColAt(x)
            Dim t As HitTestTypeEnum = HitTestTypeEnum.None
            If r >= 0 AndAlso c >= 0 Then
                If r < _rows.Fixed AndAlso c < _cols.Fixed Then
                    t = HitTestTypeEnum.TopLeft
                ElseIf r < _rows.Fixed Then
                    t = HitTestTypeEnum.ColumnHeader
                ElseIf c < _cols.Fixed Then
                    t = HitTestTypeEnum.RowHeader
                Else
                    t = HitTestTypeEnum.Cell
                End If
            End If
            Return New HitTestInfo(t, r, c)
        End Function

        Private Function RowAt(ByVal y As Integer) As Integer
            Dim inner As Rectangle = InnerRect
            If y < inner.Top OrElse y >= inner.Bottom Then Return -1
            Dim nf As Integer = Math.Min(_rows.Fixed + _rows.Frozen, _rows.Count)
            Dim top As Integer = inner.Top
            For r As Integer = 0 To nf - 1
                top += _rows(r).HeightDisplay
                If y < top AndAlso _rows(r).Visible Then Return r
            Next
            For r As Integer = TopRow To _rows.Count - 1
                top += _rows(r).HeightDisplay
                If y < top AndAlso _rows(r).Visible Then Return r
            Next
            Return -1
        End Function
        Private Function ColAt(ByVal x As Integer) As Integer
            Dim inner As Rectangle = InnerRect
            If x < inner.Left OrElse x >= inner.Right Then Return -1
            Dim nf As Integer = Math.Min(_cols.Fixed + _cols.Frozen, _cols.Count)
            For c As Integer = 0 To _cols.Count - 1
                If c >= nf AndAlso c < LeftCol Then Continue For
                If Not _cols(c).Visible Then Continue For
                Dim l As Integer = ColLeft(c)
                If x >= l AndAlso x < l + ColWidthShown(c) Then Return c
            Next
            Return -1
        End Function

        '--- sizing -------------------------------------------------------------------------
        ''' <summary>Sets each column's width to its widest text.</summary>
        Public Sub AutoSizeCols()
            Using g As Graphics = CreateGraphics()
                For c As Integer = 0 To _cols.Count - 1
                    AutoSizeCol(g, c)
                Next
            End Using
            LayoutChanged()
        End Sub
        Private Sub AutoSizeCol(ByVal col As Integer)
            Using g As Graphics = CreateGraphics()
                AutoSizeCol(g, col)
            End Using
        End Sub
        Private Sub AutoSizeCol(ByVal g As Graphics, ByVal c As Integer)
            Dim w As Integer = 20
            For r As Integer = 0 To Math.Min(_rows.Count, 500) - 1
                Dim s As String = GetDataDisplay(r, c)
                If s <> "" Then w = Math.Max(w, CInt(g.MeasureString(s, StyleOf(r, c).Font).Width) + 8)
            Next
            _cols(c).Width = w
        End Sub
        ''' <summary>Sets each row's height to fit its text (wrapped where the style wraps).</summary>
        Public Sub AutoSizeRows()
            Using g As Graphics = CreateGraphics()
                For r As Integer = 0 To _rows.Count - 1
                    Dim h As Integer = DefaultRowHeight
                    For c As Integer = 0 To _cols.Count - 1
                        Dim s As String = GetDataDisplay(r, c)
                        If s = "" OrElse Not _cols(c).Visible Then Continue For
                        Dim st As CellStyle = StyleOf(r, c)
                        Dim sz As SizeF = If(st.WordWrap, g.MeasureString(s, st.Font, Math.Max(1, _cols(c).Width - 4)), g.MeasureString(s, st.Font))
                        h = Math.Max(h, CInt(Math.Ceiling(sz.Height)) + 4)
                    Next
                    _rows(r).Height = If(h = DefaultRowHeight, -1, h)
                Next
            End Using
            LayoutChanged()
        End Sub

        '--- sorting ------------------------------------------------------------------------
        ''' <summary>Sorts the rows below the fixed ones by one column.</summary>
        Public Sub Sort(ByVal order As SortFlags, ByVal col As Integer)
            Sort(order, col, col)
        End Sub
        Public Sub Sort(ByVal order As SortFlags, ByVal col1 As Integer, ByVal col2 As Integer)
            If order = SortFlags.None OrElse col1 < 0 Then Return
            FinishEditing(True)
            Dim cur As Row = If(_row >= 0 AndAlso _row < _rows.Count, _rows(_row), Nothing)
            Dim first As Integer = _rows.Fixed
            ' The rows are reordered in the grid alone, even when it is bound. The real grid sorts
            ' a bound grid through its data source, so the new order also shows in the view.
            Dim body As List(Of Row) = _rows.List.GetRange(first, _rows.Count - first)
            Dim keyed As New List(Of KeyValuePair(Of Integer, Row))
            For i As Integer = 0 To body.Count - 1
                keyed.Add(New KeyValuePair(Of Integer, Row)(i, body(i)))
            Next
            ' Of the sort flags, only Descending is looked at, and CompareValues always ignores
            ' case. The real grid also honours IgnoreCase, AsDisplayed and UseColSort, and
            ' compares strings with case unless IgnoreCase is set.
            Dim sign As Integer = If((order And SortFlags.Descending) <> 0, -1, 1)
            keyed.Sort(Function(a, b)
                           For c As Integer = col1 To col2
                               Dim k As Integer = CompareValues(a.Value, b.Value, c)
                               If k <> 0 Then Return sign * k
                           Next
                           Return a.Key.CompareTo(b.Key)
                       End Function)
            For i As Integer = 0 To keyed.Count - 1
                _rows.List(first + i) = keyed(i).Value
            Next
            _rows.Renumber()
            _sortCol = col1 : _sortOrder = order
            If cur IsNot Nothing Then _row = cur.Index : _rowSel = _row
            RaiseEvent GridChanged(Me, New GridChangedEventArgs(GridChangedTypeEnum.Sorted, -1, col1))
        End Sub

        Private Function CompareValues(ByVal a As Row, ByVal b As Row, ByVal c As Integer) As Integer
            Dim x As Object = GetData(a.Index, c), y As Object = GetData(b.Index, c)
            If x Is Nothing AndAlso y Is Nothing Then Return 0
            If x Is Nothing Then Return -1
            If y Is Nothing Then Return 1
            Dim dx, dy As Double
            If Double.TryParse(x.ToString(), dx) AndAlso Double.TryParse(y.ToString(), dy) Then Return dx.CompareTo(dy)
            Dim tx, ty As Date
            If TypeOf x Is Date AndAlso TypeOf y Is Date Then Return CDate(x).CompareTo(CDate(y))
            If Not TypeOf x Is String AndAlso Date.TryParse(x.ToString(), tx) AndAlso Date.TryParse(y.ToString(), ty) Then Return tx.CompareTo(ty)
            Return String.Compare(x.ToString(), y.ToString(), StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>A click on a header sorts that column, the other way on the next click.</summary>
        Private Sub HeaderSort(ByVal col As Integer)
            If AllowSorting = AllowSortingEnum.None OrElse Not _cols(col).AllowSorting Then Return
            Dim order As SortFlags = If(_sortCol = col AndAlso _sortOrder = SortFlags.Ascending, SortFlags.Descending, SortFlags.Ascending)
            ' No BeforeSort is raised before sorting. In the real grid, a BeforeSort handler can
            ' cancel or change the sort a header click starts.
            Dim e As New SortColEventArgs(col, order)
            Sort(order, col)
            RaiseEvent AfterSort(Me, e)
            Invalidate()
        End Sub

        '--- painting -----------------------------------------------------------------------
        ''' <summary>The style a cell is drawn with: fixed or normal, alternate, row, column, cell, selection.</summary>
        Friend Function StyleOf(ByVal r As Integer, ByVal c As Integer) As CellStyle
            Dim s As New CellStyle("") With {.Grid = Me}
            s.ForeColorValue = ForeColor : s.BackColorValue = BackColor
            Dim isFixed As Boolean = r < _rows.Fixed OrElse c < _cols.Fixed
            s.MergeFrom(_styles.Normal)
            If isFixed Then
                s.MergeFrom(_styles.Fixed)
            Else
                If r < _rows.Fixed + _rows.Frozen OrElse c < _cols.Fixed + _cols.Frozen Then s.MergeFrom(_styles.Frozen)
                If (r - _rows.Fixed) Mod 2 = 1 Then s.MergeFrom(_styles.Alternate)
                s.MergeFrom(_cols(c).Style)
            End If
            s.MergeFrom(_rows(r).Style)
            Dim d As CellData = CellAt(r, c, False)
            If d IsNot Nothing Then s.MergeFrom(d.Style)
            Return s
        End Function

        Private Function IsSelected(ByVal r As Integer, ByVal c As Integer) As Boolean
            If _row < _rows.Fixed OrElse r < _rows.Fixed OrElse c < _cols.Fixed Then Return False
            If HighLight = HighLightEnum.Never OrElse (HighLight = HighLightEnum.WithFocus AndAlso Not ContainsFocus) Then Return False
            Dim sel As CellRange = SelectionShown()
            Dim isCursor As Boolean = r = _row AndAlso c = _col
            If isCursor AndAlso sel.r1 = sel.r2 AndAlso sel.c1 = sel.c2 Then Return False
            Return r >= sel.r1 AndAlso r <= sel.r2 AndAlso c >= sel.c1 AndAlso c <= sel.c2
        End Function
        ''' <summary>The selection as painted; the Classic grid widens it to whole rows.</summary>
        Friend Overridable Function SelectionShown() As CellRange
            Return Selection
        End Function

        ''' <summary>The block a cell is merged into: equal neighbours in rows/columns marked to merge.</summary>
        Public Function GetMergedRange(ByVal row As Integer, ByVal col As Integer) As CellRange
            Dim rg As New CellRange(Me, row, col, row, col)
            ' Every mode other than None and FixedOnly merges equal neighbours in the same way
            ' here. The real grid handles its other modes differently; Spill, for one, lets long
            ' text run into empty neighbouring cells instead of merging equal ones.
            If AllowMerging = AllowMergingEnum.None Then Return rg
            If AllowMerging = AllowMergingEnum.FixedOnly AndAlso row >= _rows.Fixed AndAlso col >= _cols.Fixed Then Return rg
            Dim s As String = GetDataDisplay(row, col)
            If s = "" Then Return rg
            If _rows(row).Merge Then
                While rg.c1 > 0 AndAlso (rg.c1 > _cols.Fixed OrElse col < _cols.Fixed) AndAlso GetDataDisplay(row, rg.c1 - 1) = s
                    rg.c1 -= 1
                End While
                While rg.c2 < _cols.Count - 1 AndAlso (rg.c2 + 1 >= _cols.Fixed) = (col >= _cols.Fixed) AndAlso GetDataDisplay(row, rg.c2 + 1) = s
                    rg.c2 += 1
                End While
            End If
            If _cols(col).Merge Then
                While rg.r1 > 0 AndAlso (rg.r1 - 1 < _rows.Fixed) = (row < _rows.Fixed) AndAlso GetDataDisplay(rg.r1 - 1, col) = s
                    rg.r1 -= 1
                End While
                While rg.r2 < _rows.Count - 1 AndAlso (rg.r2 + 1 < _rows.Fixed) = (row < _rows.Fixed) AndAlso GetDataDisplay(rg.r2 + 1, col) = s
                    rg.r2 += 1
                End While
            End If
            Return rg
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim inner As Rectangle = InnerRect
            Dim bkg As Color = If(_styles.EmptyArea.BackColorValue.IsEmpty, SystemColors.AppWorkspace, _styles.EmptyArea.BackColorValue)
            g.Clear(bkg)
            Dim rowsShown As New List(Of Integer), colsShown As New List(Of Integer)
            Dim nfr As Integer = Math.Min(_rows.Fixed + _rows.Frozen, _rows.Count), nfc As Integer = Math.Min(_cols.Fixed + _cols.Frozen, _cols.Count)
            For r As Integer = 0 To _rows.Count - 1
                If r >= nfr AndAlso r < TopRow Then Continue For
                If Not _rows(r).Visible Then Continue For
                If RowTop(r) >= inner.Bottom Then Exit For
                rowsShown.Add(r)
            Next
            For c As Integer = 0 To _cols.Count - 1
                If c >= nfc AndAlso c < LeftCol Then Continue For
                If Not _cols(c).Visible Then Continue For
                If ColLeft(c) >= inner.Right Then Exit For
                colsShown.Add(c)
            Next
            Dim done As New HashSet(Of String)
            Dim scrollArea As Rectangle = Rectangle.FromLTRB(inner.Left + FixedWidth(), inner.Top + FixedHeight(), inner.Right, inner.Bottom)
            ' scrolling cells first, then the frozen/fixed ones over them
            For pass As Integer = 0 To 1
                For Each r As Integer In rowsShown
                    For Each c As Integer In colsShown
                        Dim isScroll As Boolean = r >= nfr AndAlso c >= nfc
                        If isScroll <> (pass = 0) Then Continue For
                        Dim rg As CellRange = GetMergedRange(r, c)
                        Dim key As String = rg.r1 & "," & rg.c1 & "," & rg.r2 & "," & rg.c2
                        If done.Contains(key) Then Continue For
                        done.Add(key)
                        Dim rect As Rectangle = Rectangle.FromLTRB(ColLeft(rg.c1), RowTop(rg.r1), ColLeft(rg.c2) + ColWidthShown(rg.c2), RowTop(rg.r2) + _rows(rg.r2).HeightDisplay)
                        Dim clip As Rectangle = inner
                        If isScroll Then
                            clip = scrollArea
                        ElseIf r >= nfr Then
                            clip = Rectangle.FromLTRB(inner.Left, scrollArea.Top, inner.Right, inner.Bottom)
                        ElseIf c >= nfc Then
                            clip = Rectangle.FromLTRB(scrollArea.Left, inner.Top, inner.Right, inner.Bottom)
                        End If
                        g.SetClip(clip)
                        DrawCell(g, r, c, rect)
                    Next
                Next
            Next
            g.ResetClip()
            PaintBorder(g)
            If VBar.Visible AndAlso HBar.Visible Then
                g.FillRectangle(SystemBrushes.Control, VBar.Left, HBar.Top, VBar.Width, HBar.Height)
            End If
        End Sub

        ''' <summary>Paints one cell (or merged block) in rect.</summary>
        Protected Overridable Sub DrawCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rect As Rectangle)
            Dim st As CellStyle = StyleOf(r, c)
            Dim isFixed As Boolean = r < _rows.Fixed OrElse c < _cols.Fixed
            Dim back As Color = st.BackColorValue, fore As Color = st.ForeColorValue
            If IsSelected(r, c) Then
                If Not _styles.Highlight.BackColorValue.IsEmpty Then back = _styles.Highlight.BackColorValue
                If Not _styles.Highlight.ForeColorValue.IsEmpty Then fore = _styles.Highlight.ForeColorValue
            ElseIf r = _row AndAlso c = _col AndAlso Not isFixed AndAlso Not _styles.Focus.BackColorValue.IsEmpty Then
                back = _styles.Focus.BackColorValue
            End If
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rect)
            End Using
            Dim inside As New Rectangle(rect.X + 2, rect.Y + 1, Math.Max(0, rect.Width - 4), Math.Max(0, rect.Height - 2))
            Dim d As CellData = CellAt(r, c, False)
            If d IsNot Nothing AndAlso d.Image IsNot Nothing AndAlso st.Display <> DisplayEnum.TextOnly Then
                DrawImage(g, d.Image, inside, st.ImageAlign)
                If st.ImageAlign <> ImageAlignEnum.Tile AndAlso st.ImageAlign <> ImageAlignEnum.Stretch AndAlso st.Display <> DisplayEnum.ImageOnly Then
                    Dim iw As Integer = Math.Min(d.Image.Width, inside.Width)
                    If st.ImageAlign <= ImageAlignEnum.LeftBottom Then inside = New Rectangle(inside.X + iw + 2, inside.Y, Math.Max(0, inside.Width - iw - 2), inside.Height)
                End If
            End If
            Dim v As Object = If(d Is Nothing, Nothing, d.Value)
            If TypeOf v Is Boolean AndAlso Not isFixed Then
                Dim box As New Rectangle(inside.X + (inside.Width - 13) \ 2, inside.Y + (inside.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, If(CBool(v), ButtonState.Checked Or ButtonState.Flat, ButtonState.Normal Or ButtonState.Flat))
            ElseIf st.Display <> DisplayEnum.ImageOnly AndAlso st.Display <> DisplayEnum.None Then
                Dim text As String = GetDataDisplay(r, c)
                If text <> "" Then
                    Dim al As TextAlignEnum = st.TextAlign
                    If Not st.HasAlign OrElse al >= TextAlignEnum.GeneralTop Then
                        al = If(TypeOf v Is String OrElse v Is Nothing OrElse isFixed OrElse TypeOf v Is Date, TextAlignEnum.LeftCenter, TextAlignEnum.RightCenter)
                    End If
                    Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis
                    flags = flags Or If(st.WordWrap, TextFormatFlags.WordBreak, TextFormatFlags.SingleLine)
                    Select Case CInt(al) \ 3
                        Case 0 : flags = flags Or TextFormatFlags.Left
                        Case 1 : flags = flags Or TextFormatFlags.HorizontalCenter
                        Case Else : flags = flags Or TextFormatFlags.Right
                    End Select
                    Select Case CInt(al) Mod 3
                        Case 0 : flags = flags Or TextFormatFlags.Top
                        Case 1 : flags = flags Or TextFormatFlags.VerticalCenter
                        Case Else : flags = flags Or TextFormatFlags.Bottom
                    End Select
                    TextRenderer.DrawText(g, text, st.Font, inside, fore, flags)
                End If
            End If
            If Not isFixed AndAlso r = _row AndAlso c = _col AndAlso _cols(c).ComboList = "..." Then
                ControlPaint.DrawButton(g, New Rectangle(rect.Right - 16, rect.Y, 16, rect.Height), ButtonState.Normal)
            End If
            If isFixed AndAlso ShowSort AndAlso c = _sortCol AndAlso r = _rows.Fixed - 1 AndAlso _sortOrder <> SortFlags.None Then
                Dim x As Integer = rect.Right - 10, y As Integer = rect.Y + rect.Height \ 2
                Dim up As Boolean = _sortOrder = SortFlags.Ascending
                g.FillPolygon(SystemBrushes.ControlDark, New Point() {New Point(x - 4, If(up, y + 2, y - 2)), New Point(x + 4, If(up, y + 2, y - 2)), New Point(x, If(up, y - 3, y + 3))})
            End If
            DrawGridLines(g, r, c, rect, isFixed)
            If r = _row AndAlso c = _col AndAlso Not isFixed AndAlso FocusRect <> FocusRectEnum.None AndAlso Focused Then
                ControlPaint.DrawFocusRectangle(g, New Rectangle(rect.X + 1, rect.Y + 1, rect.Width - 3, rect.Height - 3))
            End If
        End Sub

        Protected Overridable Sub DrawGridLines(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rect As Rectangle, ByVal isFixed As Boolean)
            Using p As New Pen(If(isFixed, SystemColors.ControlDark, SystemColors.Control))
                g.DrawLine(p, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
                g.DrawLine(p, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
            End Using
        End Sub

        Private Shared Sub DrawImage(ByVal g As Graphics, ByVal img As Image, ByVal r As Rectangle, ByVal al As ImageAlignEnum)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Select Case al
                Case ImageAlignEnum.Hide
                Case ImageAlignEnum.Stretch
                    g.DrawImage(img, r)
                Case ImageAlignEnum.Tile
                    Using tb As New TextureBrush(img)
                        tb.TranslateTransform(r.X, r.Y)
                        g.FillRectangle(tb, r)
                    End Using
                Case ImageAlignEnum.Scale
                    Dim k As Double = Math.Min(r.Width / img.Width, r.Height / img.Height)
                    Dim w As Integer = CInt(img.Width * k), h As Integer = CInt(img.Height * k)
                    g.DrawImage(img, r.X + (r.Width - w) \ 2, r.Y + (r.Height - h) \ 2, w, h)
                Case Else
                    Dim w As Integer = Math.Min(img.Width, r.Width), h As Integer = Math.Min(img.Height, r.Height)
                    Dim x As Integer = r.X, y As Integer = r.Y
                    Select Case CInt(al) \ 3
                        Case 1 : x += (r.Width - w) \ 2
                        Case 2 : x = r.Right - w
                    End Select
                    Select Case CInt(al) Mod 3
                        Case 1 : y += (r.Height - h) \ 2
                        Case 2 : y = r.Bottom - h
                    End Select
                    g.DrawImage(img, New Rectangle(x, y, w, h))
            End Select
        End Sub

        Friend Sub InvalidateCell(ByVal r As Integer, ByVal c As Integer)
            If InvokeRequired OrElse Not IsHandleCreated Then Return
            Invalidate()
        End Sub

        '--- editing ------------------------------------------------------------------------
        ''' <summary>Whether the user may edit cells (the Classic grid's Editable maps onto this).</summary>
        Protected Overridable Function CanEdit(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return AllowEditing AndAlso Enabled AndAlso r >= _rows.Fixed AndAlso c >= _cols.Fixed AndAlso r < _rows.Count AndAlso c < _cols.Count _
                AndAlso _cols(c).AllowEditing AndAlso _rows(r).AllowEditing
        End Function

        ''' <summary>Opens the cell's editor (or flips a check box); BeforeEdit may cancel.</summary>
        Public Function StartEditing(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return StartEditing(row, col, Nothing)
        End Function
        Private Function StartEditing(ByVal row As Integer, ByVal col As Integer, ByVal firstKey As Char?) As Boolean
            FinishEditing(True)
            If Not CanEdit(row, col) Then Return False
            Dim be As New RowColEventArgs(row, col)
            RaiseEvent BeforeEdit(Me, be)
            If be.Cancel Then Return False
            Dim v As Object = GetData(row, col)
            Dim column As Column = _cols(col)
            If TypeOf v Is Boolean OrElse column.DataType Is GetType(Boolean) Then
                SetData(row, col, Not (TypeOf v Is Boolean AndAlso CBool(v)))
                RaiseEvent AfterEdit(Me, New RowColEventArgs(row, col))
                Return True
            End If
            Dim ed As Control
            Dim list As String = If(CellAt(row, col, False)?.Style?.ComboList, column.ComboList)
            If column.Editor IsNot Nothing Then
                ed = column.Editor
                _editorParent = ed.Parent
            ElseIf list <> "" AndAlso list <> "..." Then
                Dim cb As New ComboBox()
                cb.DropDownStyle = If(list.StartsWith("|"), ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
                For Each item As String In list.TrimStart("|"c).Split("|"c)
                    cb.Items.Add(item)
                Next
                ed = cb
                _editorParent = Nothing
            Else
                ed = New TextBox() With {.BorderStyle = System.Windows.Forms.BorderStyle.None}
                _editorParent = Nothing
            End If
            _editor = ed : _editRow = row : _editCol = col
            ed.Font = StyleOf(row, col).Font
            ed.Text = GetDataDisplay(row, col)
            Dim cb2 As ComboBox = TryCast(ed, ComboBox)
            If cb2 IsNot Nothing AndAlso cb2.DropDownStyle = ComboBoxStyle.DropDownList Then cb2.SelectedIndex = cb2.FindStringExact(GetDataDisplay(row, col))
            ShowCell(row, col)
            ed.Parent = Me
            ed.Bounds = GetCellRect(row, col)
            ed.Visible = True
            ed.BringToFront()
            AddHandler ed.KeyDown, AddressOf OnEditorKeyDown
            AddHandler ed.KeyPress, AddressOf OnEditorKeyPress
            AddHandler ed.Leave, AddressOf OnEditorLeave
            ed.Focus()
            Dim tb As TextBox = TryCast(ed, TextBox)
            If tb IsNot Nothing Then
                If firstKey.HasValue Then
                    tb.Text = firstKey.Value.ToString() : tb.SelectionStart = 1
                Else
                    tb.SelectAll()
                End If
            End If
            Return True
        End Function

        ''' <summary>Closes the editor; with keep the text goes into the cell and AfterEdit is raised.</summary>
        Public Sub FinishEditing(ByVal keep As Boolean)
            Dim ed As Control = _editor
            If ed Is Nothing Then Return
            _editor = Nothing
            RemoveHandler ed.KeyDown, AddressOf OnEditorKeyDown
            RemoveHandler ed.KeyPress, AddressOf OnEditorKeyPress
            RemoveHandler ed.Leave, AddressOf OnEditorLeave
            Dim text As String = ed.Text
            If _editorParent IsNot Nothing Then
                ed.Visible = False
                ed.Parent = _editorParent
            Else
                ed.Parent = Nothing
                ed.Dispose()
            End If
            _editorParent = Nothing
            ' The edited text goes into the cell with no ValidateEdit event first. The real grid
            ' raises ValidateEdit here, so a handler can reject the text and keep the editor open.
            If keep AndAlso _editRow < _rows.Count AndAlso _editCol < _cols.Count Then
                If text <> GetDataDisplay(_editRow, _editCol) Then SetData(_editRow, _editCol, text)
                RaiseEvent AfterEdit(Me, New RowColEventArgs(_editRow, _editCol))
            End If
            If ContainsFocus OrElse Not keep Then Focus()
            Invalidate()
        End Sub

        Private Sub OnEditorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True : e.SuppressKeyPress = True : FinishEditing(True)
                Case Keys.Escape
                    e.Handled = True : e.SuppressKeyPress = True : FinishEditing(False)
                Case Keys.Up, Keys.Down
                    If TypeOf sender Is TextBox Then
                        e.Handled = True : FinishEditing(True)
                        MoveCursor(If(e.KeyCode = Keys.Up, -1, 1), 0, False)
                    End If
            End Select
        End Sub
        Private Sub OnEditorKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            Dim k As New KeyPressEditEventArgs(_editRow, _editCol, e.KeyChar)
            RaiseEvent KeyPressEdit(Me, k)
            e.Handled = k.Handled
        End Sub
        Private Sub OnEditorLeave(ByVal sender As Object, ByVal e As EventArgs)
            If _editor Is sender Then FinishEditing(True)
        End Sub

        '--- keyboard -----------------------------------------------------------------------
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim page As Integer = Math.Max(1, BottomRow - TopRow)
            Select Case e.KeyCode
                Case Keys.Up : MoveCursor(-1, 0, e.Shift)
                Case Keys.Down
                    ' A new row is added only by pressing Down on the last row. With AllowAddNew,
                    ' the real grid shows a template row at the bottom, and editing that row adds
                    ' a row.
                    If AllowAddNew AndAlso _row = _rows.Count - 1 Then
                        Dim nr As Row = _rows.Add()
                        RaiseEvent GridChanged(Me, New GridChangedEventArgs(GridChangedTypeEnum.RowAdded, nr.Index, -1))
                        [Select](nr.Index, Math.Max(_col, _cols.Fixed))
                        RaiseEvent AfterAddRow(Me, New RowColEventArgs(nr.Index, _col))
                    Else
                        MoveCursor(1, 0, e.Shift)
                    End If
                Case Keys.Left : MoveCursor(0, -1, e.Shift)
                Case Keys.Right : MoveCursor(0, 1, e.Shift)
                Case Keys.PageUp : MoveCursor(-page, 0, e.Shift)
                Case Keys.PageDown : MoveCursor(page, 0, e.Shift)
                Case Keys.Home : MoveCursor(0, -_cols.Count, e.Shift)
                Case Keys.End : MoveCursor(0, _cols.Count, e.Shift)
                Case Keys.F2, Keys.Enter
                    ' Enter opens the editor and moves down only when the cell cannot be edited.
                    ' In the real grid, Enter outside the editor follows KeyActionEnter, whose
                    ' default moves the cursor down.
                    If Not StartEditing(_row, _col) AndAlso e.KeyCode = Keys.Enter Then MoveCursor(1, 0, False)
                Case Keys.Space
                    If TypeOf GetDataSafe(_row, _col) Is Boolean Then StartEditing(_row, _col) : e.Handled = True
                Case Keys.Delete
                    If AllowDelete AndAlso _row >= _rows.Fixed Then
                        Dim r As Integer = _row
                        ' Only the cursor row is removed, with no BeforeDeleteRow or
                        ' AfterDeleteRow event, unlike the real grid, which raises both around a
                        ' deletion.
                        _rows.Remove(r)
                        If _row >= _rows.Count Then _row = _rows.Count - 1 : _rowSel = _row
                        RaiseEvent GridChanged(Me, New GridChangedEventArgs(GridChangedTypeEnum.RowRemoved, r, -1))
                    End If
                Case Keys.C
                    ' Only Ctrl+C is handled. With AutoClipboard, the real grid also handles cut,
                    ' paste and delete keys.
                    If e.Control AndAlso AutoClipboard Then Clipboard.SetText(ClipText(Selection))
                Case Else
                    Return
            End Select
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse _row < 0 OrElse _col < 0 Then Return
            If CanEdit(_row, _col) AndAlso Not TypeOf GetDataSafe(_row, _col) Is Boolean AndAlso _cols(_col).ComboList = "" AndAlso _cols(_col).Editor Is Nothing Then
                StartEditing(_row, _col, e.KeyChar)
                e.Handled = True
            ElseIf AutoSearch <> AutoSearchEnum.None Then
                If (Date.Now - _searchTime).TotalSeconds > 1 Then _search = ""
                _search &= e.KeyChar : _searchTime = Date.Now
                Dim start As Integer = If(AutoSearch = AutoSearchEnum.FromCursor, Math.Max(_row, _rows.Fixed), _rows.Fixed)
                For i As Integer = 0 To _rows.Count - _rows.Fixed - 1
                    Dim r As Integer = _rows.Fixed + (start - _rows.Fixed + i) Mod (_rows.Count - _rows.Fixed)
                    If GetDataDisplay(r, _col).StartsWith(_search, StringComparison.CurrentCultureIgnoreCase) Then
                        [Select](r, _col) : Exit For
                    End If
                Next
                e.Handled = True
            End If
        End Sub

        Private Function GetDataSafe(ByVal r As Integer, ByVal c As Integer) As Object
            If r < 0 OrElse c < 0 OrElse r >= _rows.Count OrElse c >= _cols.Count Then Return Nothing
            Return GetData(r, c)
        End Function

        Private Sub MoveCursor(ByVal dr As Integer, ByVal dc As Integer, ByVal extend As Boolean)
            If _rows.Count <= _rows.Fixed OrElse _cols.Count <= _cols.Fixed Then Return
            Dim r As Integer = If(extend, _rowSel, _row), c As Integer = If(extend, _colSel, _col)
            r = Math.Max(_rows.Fixed, Math.Min(_rows.Count - 1, Math.Max(r, _rows.Fixed - 1) + dr))
            c = Math.Max(_cols.Fixed, Math.Min(_cols.Count - 1, Math.Max(c, _cols.Fixed) + dc))
            ' skip hidden rows and columns in the direction of travel
            While r > _rows.Fixed AndAlso r < _rows.Count - 1 AndAlso Not _rows(r).Visible
                r += If(dr < 0, -1, 1)
            End While
            While c > _cols.Fixed AndAlso c < _cols.Count - 1 AndAlso Not _cols(c).Visible
                c += If(dc < 0, -1, 1)
            End While
            If extend Then
                [Select](_row, _col, r, c, False) : ShowCell(r, c)
            Else
                [Select](r, c)
            End If
        End Sub

        '--- clipboard text -----------------------------------------------------------------
        ''' <summary>Cells of a range as text: tab between cells, CR between rows.</summary>
        Friend Function ClipText(ByVal rg As CellRange) As String
            If rg.r1 < 0 OrElse rg.c1 < 0 Then Return ""
            Dim sb As New StringBuilder()
            For r As Integer = rg.r1 To rg.r2
                If r > rg.r1 Then sb.Append(vbCr)
                For c As Integer = rg.c1 To rg.c2
                    If c > rg.c1 Then sb.Append(vbTab)
                    Dim v As Object = GetData(r, c)
                    If v IsNot Nothing Then sb.Append(v.ToString())
                Next
            Next
            Return sb.ToString()
        End Function

        '--- mouse --------------------------------------------------------------------------
        Private Function ResizeColAt(ByVal x As Integer, ByVal y As Integer) As Integer
            If Not AllowResizing OrElse RowAt(y) < 0 OrElse RowAt(y) >= _rows.Fixed Then Return -1
            For c As Integer = 0 To _cols.Count - 1
                If Not _cols(c).Visible OrElse (c >= _cols.Fixed + _cols.Frozen AndAlso c < LeftCol) Then Continue For
                Dim right As Integer = ColLeft(c) + _cols(c).WidthDisplay
                If Math.Abs(x - right) <= 3 Then Return c
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim b As New BeforeMouseDownEventArgs(e)
            RaiseEvent BeforeMouseDown(Me, b)
            If b.Cancel Then Return
            If Not ContainsFocus Then Focus()
            _downPoint = e.Location : _dragging = False : _dragCol = -1 : _dragRow = -1
            Dim hit As HitTestInfo = HitTest(e.X, e.Y)
            If e.Button = MouseButtons.Left Then
                _resizeCol = ResizeColAt(e.X, e.Y)
                If _resizeCol >= 0 Then
                    _resizeX = e.X - _cols(_resizeCol).WidthDisplay
                ElseIf hit.Type = HitTestTypeEnum.ColumnHeader Then
                    _dragCol = hit.Column
                ElseIf hit.Type = HitTestTypeEnum.RowHeader Then
                    _dragRow = hit.Row
                    If SelectionAllowed() Then [Select](hit.Row, _cols.Fixed, hit.Row, _cols.Count - 1, False)
                ElseIf hit.Type = HitTestTypeEnum.Cell Then
                    Dim rect As Rectangle = GetCellRect(hit.Row, hit.Column)
                    If _cols(hit.Column).ComboList = "..." AndAlso hit.Row = _row AndAlso hit.Column = _col AndAlso e.X >= rect.Right - 16 Then
                        RaiseEvent CellButtonClick(Me, New RowColEventArgs(hit.Row, hit.Column))
                    ElseIf SelectionAllowed() Then
                        If (ModifierKeys And Keys.Shift) <> 0 AndAlso _row >= 0 Then
                            [Select](_row, _col, hit.Row, hit.Column, True)
                        Else
                            [Select](hit.Row, hit.Column)
                            If e.Clicks = 1 AndAlso TypeOf GetData(hit.Row, hit.Column) Is Boolean AndAlso MouseCanEdit() Then StartEditing(hit.Row, hit.Column)
                        End If
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub
        ''' <summary>Whether a mouse click may move the cursor (the Classic grid's AllowSelection).</summary>
        Protected Overridable Function SelectionAllowed() As Boolean
            Return True
        End Function
        Protected Overridable Function MouseCanEdit() As Boolean
            Return True
        End Function

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Dim hit As HitTestInfo = HitTest(e.X, e.Y)
            If hit.Row <> _mouseRow OrElse hit.Column <> _mouseCol Then
                _mouseRow = hit.Row : _mouseCol = hit.Column
                RaiseEvent MouseHoverCell(Me, EventArgs.Empty)
                ShowLabel()
            End If
            If e.Button = MouseButtons.Left Then
                If _resizeCol >= 0 Then
                    _cols(_resizeCol).Width = Math.Max(1, e.X - _resizeX)
                ElseIf Math.Abs(e.X - _downPoint.X) + Math.Abs(e.Y - _downPoint.Y) > 4 Then
                    _dragging = True
                    If _dragCol < 0 AndAlso _dragRow < 0 AndAlso hit.Type = HitTestTypeEnum.Cell AndAlso _row >= 0 AndAlso SelectionAllowed() AndAlso DragMode = DragModeEnum.Manual Then
                        [Select](_row, _col, hit.Row, hit.Column, True)
                    End If
                End If
            Else
                Cursor = If(ResizeColAt(e.X, e.Y) >= 0, Cursors.VSplit, Cursors.Default)
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            Dim hit As HitTestInfo = HitTest(e.X, e.Y)
            If _resizeCol >= 0 Then
                Dim c As Integer = _resizeCol
                _resizeCol = -1
                LayoutChanged()
                RaiseEvent AfterResizeColumn(Me, New RowColEventArgs(-1, c))
            ElseIf _dragCol >= 0 Then
                If Not _dragging Then
                    If hit.Column = _dragCol Then HeaderSort(_dragCol)
                ElseIf (AllowDragging = AllowDraggingEnum.Columns OrElse AllowDragging = AllowDraggingEnum.Both) AndAlso hit.Column >= _cols.Fixed AndAlso hit.Column <> _dragCol AndAlso _dragCol >= _cols.Fixed Then
                    ' A moved column raises only GridChanged here. The real grid raises
                    ' BeforeDragColumn and AfterDragColumn around the move.
                    _cols.Move(_dragCol, hit.Column)
                    RaiseEvent GridChanged(Me, New GridChangedEventArgs(GridChangedTypeEnum.ColMoved, -1, hit.Column))
                End If
            ElseIf _dragRow >= 0 AndAlso _dragging AndAlso (AllowDragging = AllowDraggingEnum.Rows OrElse AllowDragging = AllowDraggingEnum.Both) AndAlso hit.Row >= _rows.Fixed AndAlso hit.Row <> _dragRow Then
                _rows.Move(_dragRow, hit.Row)
                [Select](hit.Row, _cols.Fixed, hit.Row, _cols.Count - 1, True)
                RaiseEvent AfterDragRow(Me, New DragRowColEventArgs(_dragRow, -1, hit.Row))
                RaiseEvent GridChanged(Me, New GridChangedEventArgs(GridChangedTypeEnum.RowMoved, hit.Row, -1))
            End If
            _dragCol = -1 : _dragRow = -1 : _dragging = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            Dim p As Point = PointToClient(MousePosition)
            Dim hit As HitTestInfo = HitTest(p.X, p.Y)
            If hit.Type = HitTestTypeEnum.Cell AndAlso MouseCanEdit() AndAlso Not TypeOf GetData(hit.Row, hit.Column) Is Boolean Then StartEditing(hit.Row, hit.Column)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If VBar.Visible Then TopRow = TopRow - Math.Sign(e.Delta) * 3
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            _mouseRow = -1 : _mouseCol = -1
            _tip.Hide(Me)
            MyBase.OnMouseLeave(e)
        End Sub

        ''' <summary>With ShowCellLabels, a cell whose text does not fit shows it whole in a tip.</summary>
        Private Sub ShowLabel()
            _tip.Hide(Me)
            If Not ShowCellLabels OrElse _mouseRow < 0 OrElse _mouseCol < 0 Then Return
            Dim s As String = GetDataDisplay(_mouseRow, _mouseCol)
            If s = "" Then Return
            Dim rect As Rectangle = GetCellRect(_mouseRow, _mouseCol)
            If TextRenderer.MeasureText(s, StyleOf(_mouseRow, _mouseCol).Font).Width > rect.Width - 4 Then _tip.Show(s, Me, rect.Left, rect.Bottom, 3000)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e) : Invalidate()
        End Sub
        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e) : Invalidate()
        End Sub
        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e) : LayoutChanged()
        End Sub

        '--- ColumnInfo / StyleInfo ---------------------------------------------------------
        ''' <summary>
        ''' The columns as text, as the designers set them:
        ''' "Cols,FixedCols,0,0,0,85,Columns:" then for each column to set "index{Key:Value;...}"
        ''' (a tab between them is allowed). Keys: Name, Caption, Width, Visible, AllowEditing,
        ''' AllowSorting, DataType, Format, ComboList, TextAlign,
        ''' ImageAlign. Text values may be in double quotes. Numbers 3 to 6 are read and ignored.
        ''' </summary>
        Public WriteOnly Property ColumnInfo() As String
            Set(ByVal value As String)
                ' This property can only be set here. In the real grid, ColumnInfo can also be
                ' read back as text describing the current columns.
                If String.IsNullOrEmpty(value) Then Return
                Dim at As Integer = value.IndexOf("Columns:", StringComparison.OrdinalIgnoreCase)
                Dim head() As String = If(at >= 0, value.Substring(0, at), value).Split(","c)
                Dim n As Integer
                If head.Length > 0 AndAlso Integer.TryParse(head(0).Trim(), n) Then _cols.Count = n
                If head.Length > 1 AndAlso Integer.TryParse(head(1).Trim(), n) Then _cols.Fixed = n
                If at < 0 Then Return
                For Each blk As KeyValuePair(Of String, String) In Blocks(value.Substring(at + 8))
                    Dim idx As Integer
                    If Not Integer.TryParse(blk.Key, idx) OrElse idx < 0 Then Continue For
                    If idx >= _cols.Count Then _cols.Count = idx + 1
                    ApplyColumn(_cols(idx), blk.Value)
                Next
                ' the captions show in the last fixed row
                If _rows.Fixed > 0 AndAlso _rows.Count >= _rows.Fixed Then
                    For Each c As Column In _cols.List
                        If c.Caption <> "" Then CellAt(_rows.Fixed - 1, c.Index, True).Value = c.Caption
                    Next
                End If
                LayoutChanged()
            End Set
        End Property

        Private Shared Sub ApplyColumn(ByVal c As Column, ByVal body As String)
            For Each kv As KeyValuePair(Of String, String) In Pairs(body)
                Dim v As String = kv.Value
                Try
                    Select Case kv.Key.ToLowerInvariant()
                        Case "name" : c.Name = v
                        Case "caption" : c.Caption = v
                        Case "width" : c.Width = CInt(v)
                        Case "visible" : c.Visible = Boolean.Parse(v)
                        Case "allowediting" : c.AllowEditing = Boolean.Parse(v)
                        Case "allowsorting" : c.AllowSorting = Boolean.Parse(v)
                        Case "datatype" : c.DataType = Type.GetType(v, False, True)
                        Case "format" : c.Format = v
                        Case "combolist" : c.ComboList = v
                        Case "textalign" : c.TextAlign = CType([Enum].Parse(GetType(TextAlignEnum), v, True), TextAlignEnum)
                        Case "imagealign" : c.ImageAlign = CType([Enum].Parse(GetType(ImageAlignEnum), v, True), ImageAlignEnum)
                    End Select
                Catch ex As Exception
                    ' a value this stand-in cannot read is left as it was
                End Try
            Next
        End Sub

        ''' <summary>Splits "name{body}name{body}..." (quotes in bodies respected).</summary>
        Friend Shared Function Blocks(ByVal s As String) As List(Of KeyValuePair(Of String, String))
            Dim res As New List(Of KeyValuePair(Of String, String))
            Dim i As Integer = 0
            While i < s.Length
                Dim open As Integer = s.IndexOf("{"c, i)
                If open < 0 Then Exit While
                Dim name As String = s.Substring(i, open - i).Trim(ChrW(9), " "c, ChrW(13), ChrW(10))
                Dim j As Integer = open + 1, inQ As Boolean = False
                While j < s.Length AndAlso (inQ OrElse s(j) <> "}"c)
                    If s(j) = """"c Then inQ = Not inQ
                    j += 1
                End While
                res.Add(New KeyValuePair(Of String, String)(name, s.Substring(open + 1, Math.Min(j, s.Length) - open - 1)))
                i = j + 1
            End While
            Return res
        End Function
        ''' <summary>Splits "Key:Value;Key:""Text"";..." into pairs, quotes removed.</summary>
        Friend Shared Function Pairs(ByVal body As String) As List(Of KeyValuePair(Of String, String))
            Dim res As New List(Of KeyValuePair(Of String, String))
            Dim i As Integer = 0
            While i < body.Length
                Dim colon As Integer = body.IndexOf(":"c, i)
                If colon < 0 Then Exit While
                Dim key As String = body.Substring(i, colon - i).Trim()
                Dim j As Integer = colon + 1, sb As New StringBuilder(), inQ As Boolean = False
                While j < body.Length AndAlso (inQ OrElse body(j) <> ";"c)
                    If body(j) = """"c Then inQ = Not inQ Else sb.Append(body(j))
                    j += 1
                End While
                res.Add(New KeyValuePair(Of String, String)(key, sb.ToString().Trim()))
                i = j + 1
            End While
            Return res
        End Function

        ''' <summary>
        ''' The named styles as text: "Name{Key:Value;...}" per style, e.g.
        ''' "Normal{Font:Tahoma, 8.25pt;}	Fixed{BackColor:Control;ForeColor:ControlText;}".
        ''' Keys: BackColor, ForeColor (a colour name, #RRGGBB or R,G,B), Font (as "Tahoma, 8.25pt, style=Bold"),
        ''' TextAlign, ImageAlign, Display, WordWrap. Other keys are ignored.
        ''' </summary>
        Public WriteOnly Property StyleInfo() As String
            Set(ByVal value As String)
                ' This property can only be set here. In the real grid, StyleInfo can also be read
                ' back as text describing the current styles.
                If String.IsNullOrEmpty(value) Then Return
                For Each blk As KeyValuePair(Of String, String) In Blocks(value)
                    If blk.Key <> "" Then _styles.Add(blk.Key).Parse(blk.Value)
                Next
                Invalidate()
            End Set
        End Property

        Protected Friend Sub RaiseGridChanged(ByVal e As GridChangedEventArgs)
            RaiseEvent GridChanged(Me, e)
        End Sub

        '--- ISupportInitialize (designer code) ---------------------------------------------
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            LayoutChanged()
        End Sub
    End Class

    ''' <summary>The grid with the non-Classic API.</summary>
    Public Class C1FlexGrid
        Inherits C1FlexGridBase
    End Class
End Namespace
