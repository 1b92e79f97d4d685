' Stand-in for the ComponentOne FlexGrid (not served by NuGet): enums, event arguments, styles,
' rows, columns and cell ranges of C1.Win.C1FlexGrid, written from the callers in 006, 010, 016,
' 024, 027 and 028. Only the members those callers use.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    ''' <summary>
    ''' Defines the grid's option enums, the event argument classes and their delegates, cell
    ''' styles, named style collections, rows, columns and cell ranges. A style keeps unset values
    ''' as Color.Empty or Nothing, and MergeFrom lays one style's set values over another. Rows and
    ''' columns live in collections that renumber every item's Index after each insert, remove, move
    ''' or count change, and then call the grid's LayoutChanged. A CellRange orders its corners on
    ''' construction and reads from its top-left cell. It writes to each cell through the grid's
    ''' GetData, SetData, SetCellImage and CellAt.
    ''' </summary>
    Public Enum BorderStyleEnum : None : FixedSingle : Fixed3D : XpThemes : End Enum
End Namespace

Namespace C1.Win.C1FlexGrid
    Public Enum AllowFreezingEnum : None : Columns : Rows : Both : End Enum
    Public Enum AllowMergingEnum : None : Free : RestrictRows : RestrictCols : RestrictAll : FixedOnly : Spill : Nodes : Custom : End Enum
    Public Enum AllowSortingEnum : None : SingleColumn : MultiColumn : End Enum
    Public Enum AllowDraggingEnum : None : Columns : Rows : Both : End Enum
    Public Enum FocusRectEnum : None : Light : Heavy : Solid : Raised : Inset : End Enum
    Public Enum HighLightEnum : Never : Always : WithFocus : End Enum
    Public Enum TextAlignEnum : LeftTop : LeftCenter : LeftBottom : CenterTop : CenterCenter : CenterBottom : RightTop : RightCenter : RightBottom : GeneralTop : GeneralCenter : GeneralBottom : End Enum
    Public Enum ImageAlignEnum : LeftTop : LeftCenter : LeftBottom : CenterTop : CenterCenter : CenterBottom : RightTop : RightCenter : RightBottom : Scale : Stretch : Tile : Hide : End Enum
    Public Enum DisplayEnum : TextOnly : ImageOnly : Overlay : None : End Enum
    <Flags()> Public Enum TreeStyleFlags : None = 0 : Lines = 1 : Symbols = 2 : ButtonBar = 4 : Leaf = 8 : Simple = 3 : Complete = 15 : End Enum
    Public Enum DrawModeEnum : Normal : OwnerDraw : End Enum
    Public Enum DropModeEnum : None : Manual : Automatic : End Enum
    Public Enum DragModeEnum : Manual : Automatic : AutomaticCopy : AutomaticMove : End Enum
    Public Enum AutoSearchEnum : None : FromTop : FromCursor : End Enum
    Public Enum HitTestTypeEnum : None : Cell : ColumnHeader : RowHeader : TopLeft : End Enum
    <Flags()> Public Enum ClearFlags : Content = 1 : Style = 2 : UserData = 4 : All = 7 : End Enum
    <Flags()> Public Enum FileFlags : None = 0 : IncludeFixedCells = 1 : VisibleOnly = 2 : SelectedRowsOnly = 4 : End Enum
    Public Enum AggregateEnum : None : Clear : Sum : Count : Average : Max : Min : End Enum
    Public Enum CellStyleEnum : Normal : Alternate : Fixed : Highlight : Focus : Search : Frozen : EmptyArea : End Enum
    Public Enum GridChangedTypeEnum : GridChanged : CellChanged : RowAdded : RowRemoved : RowMoved : ColAdded : ColRemoved : ColMoved : Sorted : End Enum
    <Flags()> Public Enum StyleElementFlags : None = 0 : BackColor = 1 : ForeColor = 2 : Font = 4 : End Enum
    <Flags()> Public Enum SortFlags : None = 0 : Ascending = 1 : Descending = 2 : End Enum

    '--- event arguments and delegates --------------------------------------------------------
    Public Class RowColEventArgs
        Inherits EventArgs
        Public Row As Integer
        Public Col As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class
    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)

    Public Class RangeEventArgs
        Inherits EventArgs
        Public ReadOnly OldRange As CellRange
        Public ReadOnly NewRange As CellRange
        Public Cancel As Boolean
        Public Sub New(ByVal oldRange As CellRange, ByVal newRange As CellRange)
            Me.OldRange = oldRange : Me.NewRange = newRange
        End Sub
    End Class
    Public Delegate Sub RangeEventHandler(ByVal sender As Object, ByVal e As RangeEventArgs)

    Public Class BeforeMouseDownEventArgs
        Inherits EventArgs
        Public ReadOnly Button As MouseButtons
        Public ReadOnly Clicks As Integer
        Public ReadOnly X As Integer
        Public ReadOnly Y As Integer
        Public ReadOnly Delta As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal e As MouseEventArgs)
            Button = e.Button : Clicks = e.Clicks : X = e.X : Y = e.Y : Delta = e.Delta
        End Sub
    End Class
    Public Delegate Sub BeforeMouseDownEventHandler(ByVal sender As Object, ByVal e As BeforeMouseDownEventArgs)

    Public Class KeyPressEditEventArgs
        Inherits KeyPressEventArgs
        Public ReadOnly Row As Integer
        Public ReadOnly Col As Integer
        Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal keyChar As Char)
            MyBase.New(keyChar)
            Me.Row = row : Me.Col = col
        End Sub
    End Class
    Public Delegate Sub KeyPressEditEventHandler(ByVal sender As Object, ByVal e As KeyPressEditEventArgs)

    Public Class SortColEventArgs
        Inherits EventArgs
        Public ReadOnly Col As Integer
        Public Order As SortFlags
        Public Cancel As Boolean
        Public Handled As Boolean
        Public Sub New(ByVal col As Integer, ByVal order As SortFlags)
            Me.Col = col : Me.Order = order
        End Sub
    End Class
    Public Delegate Sub SortColEventHandler(ByVal sender As Object, ByVal e As SortColEventArgs)

    Public Class DragRowColEventArgs
        Inherits EventArgs
        Public ReadOnly Row As Integer
        Public ReadOnly Col As Integer
        Public Position As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal position As Integer)
            Me.Row = row : Me.Col = col : Me.Position = position
        End Sub
    End Class
    Public Delegate Sub DragRowColEventHandler(ByVal sender As Object, ByVal e As DragRowColEventArgs)

    Public Class GridChangedEventArgs
        Inherits EventArgs
        Public ReadOnly GridChangedType As GridChangedTypeEnum
        Public ReadOnly R1 As Integer
        Public ReadOnly C1 As Integer
        Public Sub New(ByVal type As GridChangedTypeEnum, ByVal r1 As Integer, ByVal c1 As Integer)
            GridChangedType = type : Me.R1 = r1 : Me.C1 = c1
        End Sub
    End Class
    Public Delegate Sub GridChangedEventHandler(ByVal sender As Object, ByVal e As GridChangedEventArgs)

    Public Class HitTestInfo
        Public ReadOnly Type As HitTestTypeEnum
        Public ReadOnly Row As Integer
        Public ReadOnly Column As Integer
        Friend Sub New(ByVal type As HitTestTypeEnum, ByVal row As Integer, ByVal col As Integer)
            Me.Type = type : Me.Row = row : Column = col
        End Sub
    End Class

    '--- styles -------------------------------------------------------------------------------
    ''' <summary>A cell style; unset values (Color.Empty, Nothing) come from the style below it.</summary>
    Public Class CellStyle
        Private _name As String
        Public BackColorValue As Color = Color.Empty
        Public ForeColorValue As Color = Color.Empty
        Private _font As Font
        Private _align As TextAlignEnum?
        Private _imageAlign As ImageAlignEnum?
        Private _display As DisplayEnum?
        Private _wordWrap As Boolean?
        Friend Grid As C1FlexGridBase
        Public ComboList As String

        Public Sub New(ByVal name As String)
            _name = name
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property
        Public Property BackColor() As Color
            Get
                Return BackColorValue
            End Get
            Set(ByVal value As Color)
                BackColorValue = value : Changed()
            End Set
        End Property
        Public Property ForeColor() As Color
            Get
                Return ForeColorValue
            End Get
            Set(ByVal value As Color)
                ForeColorValue = value : Changed()
            End Set
        End Property
        Public Property Font() As Font
            Get
                If _font Is Nothing AndAlso Grid IsNot Nothing Then Return Grid.Font
                Return _font
            End Get
            Set(ByVal value As Font)
                _font = value : Changed()
            End Set
        End Property
        Public Property TextAlign() As TextAlignEnum
            Get
                Return If(_align, TextAlignEnum.GeneralCenter)
            End Get
            Set(ByVal value As TextAlignEnum)
                _align = value : Changed()
            End Set
        End Property
        Public Property ImageAlign() As ImageAlignEnum
            Get
                Return If(_imageAlign, ImageAlignEnum.LeftCenter)
            End Get
            Set(ByVal value As ImageAlignEnum)
                _imageAlign = value : Changed()
            End Set
        End Property
        Public Property Display() As DisplayEnum
            Get
                Return If(_display, DisplayEnum.Overlay)
            End Get
            Set(ByVal value As DisplayEnum)
                _display = value : Changed()
            End Set
        End Property
        Public Property WordWrap() As Boolean
            Get
                Return If(_wordWrap, False)
            End Get
            Set(ByVal value As Boolean)
                _wordWrap = value : Changed()
            End Set
        End Property

        ''' <summary>Drops the settings so the style shows what lies below it.</summary>
        Public Sub Clear()
            BackColorValue = Color.Empty : ForeColorValue = Color.Empty : _font = Nothing
            _align = Nothing : _imageAlign = Nothing : _display = Nothing : _wordWrap = Nothing
            Changed()
        End Sub

        ''' <summary>Drops the settings named by flags.</summary>
        Public Sub Clear(ByVal flags As StyleElementFlags)
            If (flags And StyleElementFlags.BackColor) <> 0 Then BackColorValue = Color.Empty
            If (flags And StyleElementFlags.ForeColor) <> 0 Then ForeColorValue = Color.Empty
            If (flags And StyleElementFlags.Font) <> 0 Then _font = Nothing
            Changed()
        End Sub

        ''' <summary>Lays the values set in s over this one (used when the grid paints).</summary>
        Friend Sub MergeFrom(ByVal s As CellStyle)
            If s Is Nothing Then Return
            If Not s.BackColorValue.IsEmpty Then BackColorValue = s.BackColorValue
            If Not s.ForeColorValue.IsEmpty Then ForeColorValue = s.ForeColorValue
            If s._font IsNot Nothing Then _font = s._font
            If s._align.HasValue Then _align = s._align
            If s._imageAlign.HasValue Then _imageAlign = s._imageAlign
            If s._display.HasValue Then _display = s._display
            If s._wordWrap.HasValue Then _wordWrap = s._wordWrap
        End Sub
        Friend ReadOnly Property HasAlign() As Boolean
            Get
                Return _align.HasValue
            End Get
        End Property

        ''' <summary>Reads "Key:Value;..." as written in StyleInfo.</summary>
        Friend Sub Parse(ByVal body As String)
            For Each part As String In body.Split(";"c)
                Dim i As Integer = part.IndexOf(":"c)
                If i <= 0 Then Continue For
                Dim key As String = part.Substring(0, i).Trim(), v As String = part.Substring(i + 1).Trim().Trim(""""c)
                Try
                    Select Case key.ToLowerInvariant()
                        Case "backcolor" : BackColorValue = ParseColor(v)
                        Case "forecolor" : ForeColorValue = ParseColor(v)
                        Case "font" : _font = CType(New FontConverter().ConvertFromInvariantString(v), Font)
                        Case "textalign" : _align = CType([Enum].Parse(GetType(TextAlignEnum), v, True), TextAlignEnum)
                        Case "imagealign" : _imageAlign = CType([Enum].Parse(GetType(ImageAlignEnum), v, True), ImageAlignEnum)
                        Case "display" : _display = CType([Enum].Parse(GetType(DisplayEnum), v, True), DisplayEnum)
                        Case "wordwrap" : _wordWrap = Boolean.Parse(v)
                    End Select
                Catch ex As Exception
                    ' a value this stand-in cannot read is left unset
                End Try
            Next
        End Sub
        Friend Shared Function ParseColor(ByVal v As String) As Color
            If v.Contains(",") Then
                Dim p() As String = v.Split(","c)
                If p.Length = 3 Then Return Color.FromArgb(CInt(p(0)), CInt(p(1)), CInt(p(2)))
                Return Color.FromArgb(CInt(p(0)), CInt(p(1)), CInt(p(2)), CInt(p(3)))
            End If
            Return ColorTranslator.FromHtml(v)
        End Function

        Private Sub Changed()
            If Grid IsNot Nothing Then Grid.Invalidate()
        End Sub
    End Class

    ''' <summary>The grid's named styles.</summary>
    Public Class CellStyleCollection
        Private ReadOnly _grid As C1FlexGridBase
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Friend Sub New(ByVal grid As C1FlexGridBase)
            _grid = grid
            For Each n As String In [Enum].GetNames(GetType(CellStyleEnum))
                Add(n)
            Next
        End Sub
        Public Function Add(ByVal name As String) As CellStyle
            Dim s As CellStyle = Nothing
            If Not _styles.TryGetValue(name, s) Then
                s = New CellStyle(name) With {.Grid = _grid}
                _styles(name) = s
            End If
            Return s
        End Function
        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                _styles.TryGetValue(name, s)
                Return s
            End Get
        End Property
        Public ReadOnly Property Normal() As CellStyle
            Get
                Return _styles("Normal")
            End Get
        End Property
        Public ReadOnly Property Alternate() As CellStyle
            Get
                Return _styles("Alternate")
            End Get
        End Property
        Public ReadOnly Property Fixed() As CellStyle
            Get
                Return _styles("Fixed")
            End Get
        End Property
        Public ReadOnly Property Highlight() As CellStyle
            Get
                Return _styles("Highlight")
            End Get
        End Property
        Public ReadOnly Property Focus() As CellStyle
            Get
                Return _styles("Focus")
            End Get
        End Property
        Public ReadOnly Property Search() As CellStyle
            Get
                Return _styles("Search")
            End Get
        End Property
        Public ReadOnly Property Frozen() As CellStyle
            Get
                Return _styles("Frozen")
            End Get
        End Property
        Public ReadOnly Property EmptyArea() As CellStyle
            Get
                Return _styles("EmptyArea")
            End Get
        End Property
    End Class

    '--- rows and columns ---------------------------------------------------------------------
    ''' <summary>What rows and columns share.</summary>
    Public MustInherit Class RowCol
        Friend Grid As C1FlexGridBase
        Friend _index As Integer
        Private _visible As Boolean = True
        Private _allowEditing As Boolean = True
        Private _style As CellStyle
        Public Merge As Boolean

        Public ReadOnly Property Index() As Integer
            Get
                Return _index
            End Get
        End Property
        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value : Refresh()
            End Set
        End Property
        Public Property AllowEditing() As Boolean
            Get
                Return _allowEditing
            End Get
            Set(ByVal value As Boolean)
                _allowEditing = value
            End Set
        End Property
        Public Property Style() As CellStyle
            Get
                Return _style
            End Get
            Set(ByVal value As CellStyle)
                _style = value : Refresh()
            End Set
        End Property
        ''' <summary>This row's or column's own style, made on first use.</summary>
        Public ReadOnly Property StyleNew() As CellStyle
            Get
                If _style Is Nothing Then _style = New CellStyle("") With {.Grid = Grid}
                Return _style
            End Get
        End Property
        Public Property TextAlign() As TextAlignEnum
            Get
                Return StyleNew.TextAlign
            End Get
            Set(ByVal value As TextAlignEnum)
                StyleNew.TextAlign = value
            End Set
        End Property
        Public Property ImageAlign() As ImageAlignEnum
            Get
                Return StyleNew.ImageAlign
            End Get
            Set(ByVal value As ImageAlignEnum)
                StyleNew.ImageAlign = value
            End Set
        End Property
        ''' <summary>Moves this row or column to another index.</summary>
        Public MustOverride Sub Move(ByVal index As Integer)
        Friend Sub Refresh()
            If Grid IsNot Nothing Then Grid.LayoutChanged()
        End Sub
    End Class

    Public Class Column
        Inherits RowCol
        Friend Shared NextKey As Integer
        Friend ReadOnly Key As Integer = Threading.Interlocked.Increment(NextKey)
        Private _width As Integer = -1
        Public Name As String = ""
        Public Caption As String = ""
        Public DataType As Type
        Public Format As String = ""
        Public ComboList As String = ""
        Public Editor As Control
        Public AllowSorting As Boolean = True
        Public DataIndex As Integer = -1

        Public Property Width() As Integer
            Get
                If _width < 0 AndAlso Grid IsNot Nothing Then Return Grid.DefaultColWidth
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value : Refresh()
            End Set
        End Property
        Public ReadOnly Property WidthDisplay() As Integer
            Get
                If Not Visible Then Return 0
                Return Width
            End Get
        End Property
        ''' <summary>Left edge of the column in the grid's client area as now scrolled.</summary>
        Public ReadOnly Property Left() As Integer
            Get
                Return Grid.ColLeft(Index)
            End Get
        End Property
        Public Overrides Sub Move(ByVal index As Integer)
            Grid.Cols.Move(Me.Index, index)
        End Sub
    End Class

    Public Class Row
        Inherits RowCol
        Friend ReadOnly Cells As New Dictionary(Of Integer, CellData)
        Private _height As Integer = -1
        Public DataSource As Object

        Public Property Height() As Integer
            Get
                If _height < 0 AndAlso Grid IsNot Nothing Then Return Grid.DefaultRowHeight
                Return _height
            End Get
            Set(ByVal value As Integer)
                _height = value : Refresh()
            End Set
        End Property
        Public ReadOnly Property HeightDisplay() As Integer
            Get
                If Not Visible Then Return 0
                Return Height
            End Get
        End Property
        Public Overrides Sub Move(ByVal index As Integer)
            Grid.Rows.Move(Me.Index, index)
        End Sub
        Default Public Property Item(ByVal colName As String) As Object
            Get
                Return Grid.GetData(Index, Grid.Cols.IndexOf(colName))
            End Get
            Set(ByVal value As Object)
                Grid.SetData(Index, Grid.Cols.IndexOf(colName), value)
            End Set
        End Property
    End Class

    ''' <summary>What one cell holds beyond the row and column: value, image and own style.</summary>
    Friend Class CellData
        Public Value As Object
        Public Image As Image
        Public Style As CellStyle
    End Class

    Public MustInherit Class RowColCollection(Of T As RowCol)
        Implements IEnumerable
        Friend ReadOnly Grid As C1FlexGridBase
        Friend ReadOnly List As New List(Of T)
        Private _fixed As Integer = 1
        Private _frozen As Integer
        Friend Sub New(ByVal grid As C1FlexGridBase)
            Me.Grid = grid
        End Sub
        Protected MustOverride Function Make() As T
        Public Property Count() As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                While List.Count > value
                    List.RemoveAt(List.Count - 1)
                End While
                While List.Count < value
                    Dim x As T = Make() : x.Grid = Grid : List.Add(x)
                End While
                Renumber()
            End Set
        End Property
        Public Property Fixed() As Integer
            Get
                Return _fixed
            End Get
            Set(ByVal value As Integer)
                _fixed = value : Grid.LayoutChanged()
            End Set
        End Property
        Public Property Frozen() As Integer
            Get
                Return _frozen
            End Get
            Set(ByVal value As Integer)
                _frozen = value : Grid.LayoutChanged()
            End Set
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return List(index)
            End Get
        End Property
        Public Function Add() As T
            Return Insert(List.Count)
        End Function
        Public Function Insert(ByVal index As Integer) As T
            Dim x As T = Make() : x.Grid = Grid
            List.Insert(index, x) : Renumber()
            Return x
        End Function
        Public Sub Remove(ByVal index As Integer)
            List.RemoveAt(index) : Renumber()
        End Sub
        Public Sub Move(ByVal oldIndex As Integer, ByVal newIndex As Integer)
            Dim x As T = List(oldIndex)
            List.RemoveAt(oldIndex) : List.Insert(newIndex, x) : Renumber()
        End Sub
        Friend Sub Renumber()
            For i As Integer = 0 To List.Count - 1
                List(i)._index = i
            Next
            Grid.LayoutChanged()
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class RowCollection
        Inherits RowColCollection(Of Row)
        Friend Sub New(ByVal grid As C1FlexGridBase)
            MyBase.New(grid)
        End Sub
        Protected Overrides Function Make() As Row
            Return New Row()
        End Function
    End Class

    Public Class ColumnCollection
        Inherits RowColCollection(Of Column)
        Friend Sub New(ByVal grid As C1FlexGridBase)
            MyBase.New(grid)
        End Sub
        Protected Overrides Function Make() As Column
            Return New Column()
        End Function
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Column
            Get
                Dim i As Integer = IndexOf(name)
                If i < 0 Then Throw New ArgumentException("Column '" & name & "' not found.")
                Return List(i)
            End Get
        End Property
        ''' <summary>Index of the column with this name (case-insensitive), -1 if none.</summary>
        Public Function IndexOf(ByVal name As String) As Integer
            For i As Integer = 0 To List.Count - 1
                If String.Equals(List(i).Name, name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function
        Public Function Contains(ByVal name As String) As Boolean
            Return IndexOf(name) >= 0
        End Function
    End Class

    ''' <summary>A block of cells r1..r2 x c1..c2; Data, Image and styles act on every cell in it.</summary>
    Public Class CellRange
        Friend Grid As C1FlexGridBase
        Public r1, c1, r2, c2 As Integer
        Friend Sub New(ByVal grid As C1FlexGridBase, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            Me.Grid = grid
            r1 = Math.Min(row1, row2) : r2 = Math.Max(row1, row2) : c1 = Math.Min(col1, col2) : c2 = Math.Max(col1, col2)
        End Sub
        Public Property Data() As Object
            Get
                Return Grid.GetData(r1, c1)
            End Get
            Set(ByVal value As Object)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        Grid.SetData(r, c, value)
                    Next
                Next
            End Set
        End Property
        Public Property Image() As Image
            Get
                Return Grid.GetCellImage(r1, c1)
            End Get
            Set(ByVal value As Image)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        Grid.SetCellImage(r, c, value)
                    Next
                Next
            End Set
        End Property
        Public Property Style() As CellStyle
            Get
                Return Grid.CellAt(r1, c1, False)?.Style
            End Get
            Set(ByVal value As CellStyle)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        Grid.CellAt(r, c, True).Style = value
                    Next
                Next
                Grid.Invalidate()
            End Set
        End Property
        ''' <summary>A style of this range's own (made if the cells have none) shared by its cells.</summary>
        Public ReadOnly Property StyleNew() As CellStyle
            Get
                Dim s As CellStyle = Style
                If s Is Nothing OrElse s.Name <> "" Then
                    Dim n As New CellStyle("") With {.Grid = Grid}
                    n.MergeFrom(s)
                    Style = n
                    s = n
                End If
                Return s
            End Get
        End Property
        ''' <summary>The style the first cell is drawn with; setting values on it changes that cell's own style.</summary>
        Public ReadOnly Property StyleDisplay() As CellStyle
            Get
                Return StyleNew
            End Get
        End Property
        ''' <summary>
        ''' ClearFlags.UserData is ignored here, so only Content and Style are cleared, unlike the
        ''' library, whose Clear also drops user data when that flag is given.
        ''' </summary>
        Public Sub Clear(ByVal flags As ClearFlags)
            For r As Integer = r1 To r2
                For c As Integer = c1 To c2
                    Dim d As CellData = Grid.CellAt(r, c, False)
                    If d Is Nothing Then Continue For
                    If (flags And ClearFlags.Content) <> 0 Then d.Value = Nothing : d.Image = Nothing
                    If (flags And ClearFlags.Style) <> 0 Then d.Style = Nothing
                Next
            Next
            Grid.Invalidate()
        End Sub
    End Class
End Namespace
