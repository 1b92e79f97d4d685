' Stand-in for the ComponentOne FlexGrid (not served by NuGet): the Classic grid,
' C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, with the index-based API its callers in 006, 010,
' 016, 024, 027 and 028 use (Rows/Cols as numbers, TextMatrix, Cell, ColHidden, AddItem ...).
' Its parameterized properties serve C# (get_X/set_X) and Visual Basic (X(i) = v) alike.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid.Classic
    Public Enum CellPropertySettings : flexcpText : flexcpTextStyle : flexcpAlignment : flexcpPicture : flexcpPictureAlignment : flexcpChecked : flexcpBackColor : flexcpForeColor : flexcpFloodPercent : flexcpFloodColor : flexcpFont : flexcpFontName : flexcpFontSize : flexcpFontBold : flexcpFontItalic : flexcpFontUnderline : flexcpFontStrikethru : flexcpFontWidth : flexcpValue : flexcpTextDisplay : flexcpData : End Enum
    Public Enum EditableSettings : flexEDNone : flexEDKbd : flexEDKbdMouse : End Enum
    Public Enum SelModeSettings : flexSelectionFree : flexSelectionByRow : flexSelectionByColumn : flexSelectionListBox : End Enum
    Public Enum ExplorerBarSettings : flexExNone = 0 : flexExSort = 1 : flexExMove = 2 : flexExSortAndMove = 3 : flexExSortShow = 5 : flexExSortShowAndMove = 7 : None = 0 : Sort = 1 : Move = 2 : SortAndMove = 3 : SortShow = 5 : SortShowAndMove = 7 : End Enum
    Public Enum GridStyleSettings : flexGridNone : flexGridFlat : flexGridInset : flexGridRaised : flexGridFlatHorz : flexGridFlatVert : End Enum
    Public Enum TextStyleSettings : flexTextFlat = 0 : flexTextRaised = 1 : flexTextInset = 2 : flexTextRaisedLight = 3 : flexTextInsetLight = 4 : Flat = 0 : Raised = 1 : Inset = 2 : RaisedLight = 3 : InsetLight = 4 : End Enum
    ''' <summary>Column alignment; the values follow TextAlignEnum (and General).</summary>
    Public Enum AlignmentSettings : flexAlignLeftTop = 0 : flexAlignLeftCenter = 1 : flexAlignLeftBottom = 2 : flexAlignCenterTop = 3 : flexAlignCenterCenter = 4 : flexAlignCenterBottom = 5 : flexAlignRightTop = 6 : flexAlignRightCenter = 7 : flexAlignRightBottom = 8 : flexAlignGeneral = 10 : LeftTop = 0 : LeftCenter = 1 : LeftBottom = 2 : CenterTop = 3 : CenterCenter = 4 : CenterBottom = 5 : RightTop = 6 : RightCenter = 7 : RightBottom = 8 : General = 10 : End Enum
    Public Enum EllipsisSettings : flexNoEllipsis : flexEllipsisEnd : flexEllipsisPath : End Enum
    Public Enum OutlineBarSettings : flexOutlineBarNone : flexOutlineBarComplete : flexOutlineBarSimple : End Enum
    Public Enum MergeSettings : flexMergeNever = 0 : flexMergeFree = 1 : flexMergeRestrictRows = 2 : flexMergeRestrictColumns = 3 : flexMergeRestrictAll = 4 : flexMergeFixedOnly = 5 : flexMergeSpill = 6 : flexMergeOutline = 7 : End Enum
    Public Enum AllowUserResizeSettings : flexResizeNone : flexResizeColumns : flexResizeRows : flexResizeBoth : End Enum
    Public Enum SortSettings : flexSortNone = 0 : flexSortGenericAscending = 1 : flexSortGenericDescending = 2 : flexSortNumericAscending = 3 : flexSortNumericDescending = 4 : flexSortStringNoCaseAscending = 5 : flexSortStringNoCaseDescending = 6 : flexSortStringAscending = 7 : flexSortStringDescending = 8 : End Enum

    ''' <summary>The Classic grid: Rows and Cols are counts, cells are reached by index.</summary>
    <DefaultProperty("Item")> Public Class C1FlexGridClassic
        Inherits C1FlexGrid

        Private _editable As EditableSettings = EditableSettings.flexEDNone
        Private _selMode As SelModeSettings = SelModeSettings.flexSelectionFree
        Private _explorer As ExplorerBarSettings = ExplorerBarSettings.flexExNone
        Private _gridLines As GridStyleSettings = GridStyleSettings.flexGridFlat
        Private _gridLinesFixed As GridStyleSettings = GridStyleSettings.flexGridInset
        Private _gridColor As Color = SystemColors.Control
        Private _gridColorFixed As Color = SystemColors.ControlDark
        Private _wordWrap As Boolean
        Private _rowHeightMin As Integer, _rowHeightMax As Integer

        Public Property AllowSelection() As Boolean = True
        Public Property AllowBigSelection() As Boolean = True
        Public Property TextStyleFixed() As TextStyleSettings = TextStyleSettings.flexTextFlat
        ''' <summary>
        ''' SheetBorder, Ellipsis, OutlineBar and the two node pictures are only stored: no code of
        ''' this grid reads them. The real grid uses them to colour the sheet border, to trim
        ''' overlong text with an ellipsis and to draw the outline bar.
        ''' </summary>
        Public Property SheetBorder() As Color = SystemColors.WindowFrame
        Public Property Ellipsis() As EllipsisSettings = EllipsisSettings.flexNoEllipsis
        Public Property OutlineBar() As OutlineBarSettings = OutlineBarSettings.flexOutlineBarNone
        Public Property NodeOpenPicture() As Image
        Public Property NodeClosedPicture() As Image
        Public Property OutlineCol() As Integer
            Get
                Return Tree.Column
            End Get
            Set(ByVal value As Integer)
                Tree.Column = value
            End Set
        End Property
        Public Property TreeColor() As Color
            Get
                Return Tree.LineColor
            End Get
            Set(ByVal value As Color)
                Tree.LineColor = value
            End Set
        End Property

        Public Sub New()
            AllowEditing = False
            AllowSorting = AllowSortingEnum.None
            AllowDragging = AllowDraggingEnum.None
            ShowSort = False
        End Sub

        '--- sizes --------------------------------------------------------------------------
        Public Shadows Property Rows() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
            Set(ByVal value As Integer)
                MyBase.Rows.Count = value
                If Row >= value Then [Select](value - 1, Col, value - 1, ColSel, False)
            End Set
        End Property
        Public Shadows Property Cols() As Integer
            Get
                Return MyBase.Cols.Count
            End Get
            Set(ByVal value As Integer)
                MyBase.Cols.Count = value
                If Col >= value Then [Select](Row, value - 1, RowSel, value - 1, False)
            End Set
        End Property
        Public ReadOnly Property ColumnCollection() As ColumnCollection
            Get
                Return MyBase.Cols
            End Get
        End Property
        Public Property FixedRows() As Integer
            Get
                Return MyBase.Rows.Fixed
            End Get
            Set(ByVal value As Integer)
                MyBase.Rows.Fixed = value
            End Set
        End Property
        Public Property FixedCols() As Integer
            Get
                Return MyBase.Cols.Fixed
            End Get
            Set(ByVal value As Integer)
                MyBase.Cols.Fixed = value
            End Set
        End Property
        Public Property FrozenCols() As Integer
            Get
                Return MyBase.Cols.Frozen
            End Get
            Set(ByVal value As Integer)
                MyBase.Cols.Frozen = value
            End Set
        End Property

        '--- cells --------------------------------------------------------------------------
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return GetData(row, col)
            End Get
            Set(ByVal value As Object)
                SetData(row, col, value)
            End Set
        End Property
        Default Public Property Item(ByVal row As Integer, ByVal colName As String) As Object
            Get
                Return GetData(row, colName)
            End Get
            Set(ByVal value As Object)
                SetData(row, colName, value)
            End Set
        End Property
        Public Property TextMatrix(ByVal row As Integer, ByVal col As Integer) As String
            Get
                Return GetDataDisplay(row, col)
            End Get
            Set(ByVal value As String)
                SetData(row, col, value)
            End Set
        End Property

        ''' <summary>A property of one cell.</summary>
        Public Property Cell(ByVal setting As CellPropertySettings, ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return GetCellProperty(setting, row, col)
            End Get
            Set(ByVal value As Object)
                SetCellProperty(setting, row, col, row, col, value)
            End Set
        End Property
        ''' <summary>A property of a block of cells (read from its first cell).</summary>
        Public Property Cell(ByVal setting As CellPropertySettings, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As Object
            Get
                Return GetCellProperty(setting, row1, col1)
            End Get
            Set(ByVal value As Object)
                SetCellProperty(setting, row1, col1, row2, col2, value)
            End Set
        End Property

        Private Function GetCellProperty(ByVal setting As CellPropertySettings, ByVal r As Integer, ByVal c As Integer) As Object
            Dim st As CellStyle = StyleOf(r, c)
            ' These settings have no case here and read as Nothing: text style, picture alignment,
            ' flood percent and colour, and font width. The real grid returns their values.
            ' flexcpChecked also differs from the real grid: it returns the cell's data, where the
            ' real grid returns the check state.
            Select Case setting
                Case CellPropertySettings.flexcpText, CellPropertySettings.flexcpTextDisplay : Return GetDataDisplay(r, c)
                Case CellPropertySettings.flexcpValue, CellPropertySettings.flexcpData : Return GetData(r, c)
                Case CellPropertySettings.flexcpPicture : Return GetCellImage(r, c)
                Case CellPropertySettings.flexcpBackColor : Return st.BackColor
                Case CellPropertySettings.flexcpForeColor : Return st.ForeColor
                Case CellPropertySettings.flexcpFont : Return st.Font
                Case CellPropertySettings.flexcpFontName : Return st.Font.Name
                Case CellPropertySettings.flexcpFontSize : Return st.Font.Size
                Case CellPropertySettings.flexcpFontBold : Return st.Font.Bold
                Case CellPropertySettings.flexcpFontItalic : Return st.Font.Italic
                Case CellPropertySettings.flexcpFontUnderline : Return st.Font.Underline
                Case CellPropertySettings.flexcpFontStrikethru : Return st.Font.Strikeout
                Case CellPropertySettings.flexcpAlignment : Return CType(st.TextAlign, AlignmentSettings)
                Case CellPropertySettings.flexcpChecked : Return GetData(r, c)
            End Select
            Return Nothing
        End Function

        Private Sub SetCellProperty(ByVal setting As CellPropertySettings, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal value As Object)
            For r As Integer = Math.Min(r1, r2) To Math.Max(r1, r2)
                For c As Integer = Math.Min(c1, c2) To Math.Max(c1, c2)
                    Select Case setting
                        ' flexcpChecked is written as plain cell data here, not as a check box
                        ' state as in the real grid.
                        Case CellPropertySettings.flexcpText, CellPropertySettings.flexcpValue, CellPropertySettings.flexcpData, CellPropertySettings.flexcpChecked
                            SetData(r, c, value)
                        Case CellPropertySettings.flexcpPicture
                            SetCellImage(r, c, TryCast(value, Image))
                        Case Else
                            ' Writes of text style, flood percent, flood colour and font width
                            ' match no inner case and are dropped. The real grid applies them. The
                            ' cell still gets its own style from StyleNew.
                            Dim own As CellStyle = GetCellRange(r, c).StyleNew
                            Dim f As Font = StyleOf(r, c).Font
                            Select Case setting
                                Case CellPropertySettings.flexcpBackColor : own.BackColor = ToColor(value)
                                Case CellPropertySettings.flexcpForeColor : own.ForeColor = ToColor(value)
                                Case CellPropertySettings.flexcpFont : own.Font = TryCast(value, Font)
                                Case CellPropertySettings.flexcpFontName : own.Font = New Font(CStr(value), f.Size, f.Style)
                                Case CellPropertySettings.flexcpFontSize : own.Font = New Font(f.FontFamily, CSng(value), f.Style)
                                Case CellPropertySettings.flexcpFontBold : own.Font = New Font(f, If(CBool(value), f.Style Or FontStyle.Bold, f.Style And Not FontStyle.Bold))
                                Case CellPropertySettings.flexcpFontItalic : own.Font = New Font(f, If(CBool(value), f.Style Or FontStyle.Italic, f.Style And Not FontStyle.Italic))
                                Case CellPropertySettings.flexcpFontUnderline : own.Font = New Font(f, If(CBool(value), f.Style Or FontStyle.Underline, f.Style And Not FontStyle.Underline))
                                Case CellPropertySettings.flexcpFontStrikethru : own.Font = New Font(f, If(CBool(value), f.Style Or FontStyle.Strikeout, f.Style And Not FontStyle.Strikeout))
                                Case CellPropertySettings.flexcpAlignment : own.TextAlign = ToTextAlign(CType(value, AlignmentSettings))
                                Case CellPropertySettings.flexcpPictureAlignment : own.ImageAlign = CType(CInt(value), ImageAlignEnum)
                            End Select
                    End Select
                Next
            Next
        End Sub

        ''' <summary>Fore colour of the selected cells (Row, Col to RowSel, ColSel).</summary>
        Public Property CellForeColor() As Color
            Get
                Return CType(GetCellProperty(CellPropertySettings.flexcpForeColor, Row, Col), Color)
            End Get
            Set(ByVal value As Color)
                SetCellProperty(CellPropertySettings.flexcpForeColor, Row, Col, RowSel, ColSel, value)
            End Set
        End Property
        ''' <summary>Bold font of the selected cells (Row, Col to RowSel, ColSel).</summary>
        Public Property CellFontBold() As Boolean
            Get
                Return CBool(GetCellProperty(CellPropertySettings.flexcpFontBold, Row, Col))
            End Get
            Set(ByVal value As Boolean)
                SetCellProperty(CellPropertySettings.flexcpFontBold, Row, Col, RowSel, ColSel, value)
            End Set
        End Property

        Private Shared Function ToColor(ByVal value As Object) As Color
            If TypeOf value Is Color Then Return DirectCast(value, Color)
            Return ColorTranslator.FromOle(CInt(value))
        End Function
        Private Shared Function ToTextAlign(ByVal a As AlignmentSettings) As TextAlignEnum
            If a = AlignmentSettings.flexAlignGeneral Then Return TextAlignEnum.GeneralCenter
            Return CType(CInt(a), TextAlignEnum)
        End Function

        ''' <summary>Adds a row; the text's tab-separated items fill its cells from column 0.</summary>
        Public Function AddItem(ByVal item As String) As Row
            Return AddItem(item, MyBase.Rows.Count)
        End Function
        Public Function AddItem(ByVal item As String, ByVal index As Integer) As Row
            If index < 0 OrElse index > MyBase.Rows.Count Then index = MyBase.Rows.Count
            Dim cur As Row = If(Row >= 0 AndAlso Row < MyBase.Rows.Count, MyBase.Rows(Row), Nothing)
            Dim r As Row = MyBase.Rows.Insert(index)
            If cur IsNot Nothing AndAlso cur.Index <> Row Then [Select](cur.Index, Col, cur.Index, ColSel, False)
            If Not String.IsNullOrEmpty(item) Then
                Dim parts() As String = item.Split(ChrW(9))
                For c As Integer = 0 To Math.Min(parts.Length, MyBase.Cols.Count) - 1
                    SetData(r.Index, c, parts(c))
                Next
            End If
            OnGridChanged(GridChangedTypeEnum.RowAdded, r.Index)
            Return r
        End Function
        Public Sub RemoveItem(ByVal index As Integer)
            MyBase.Rows.Remove(index)
            Dim r As Integer = Math.Min(Row, MyBase.Rows.Count - 1)
            If Row > index Then r = Row - 1
            [Select](r, Col, r, Math.Min(ColSel, MyBase.Cols.Count - 1), False)
            OnGridChanged(GridChangedTypeEnum.RowRemoved, index)
        End Sub

        ''' <summary>The selected cells as text (tab between cells, CR between rows).</summary>
        Public ReadOnly Property Clip() As String
            Get
                ' Clip can only be read here. In the real grid, setting it pastes tab- and
                ' CR-separated text into the selected cells.
                Return ClipText(Selection)
            End Get
        End Property

        '--- rows and columns by index ------------------------------------------------------
        Public Property ColHidden(ByVal col As Integer) As Boolean
            Get
                Return Not MyBase.Cols(col).Visible
            End Get
            Set(ByVal value As Boolean)
                MyBase.Cols(col).Visible = Not value
            End Set
        End Property
        Public Property RowHidden(ByVal row As Integer) As Boolean
            Get
                Return Not MyBase.Rows(row).Visible
            End Get
            Set(ByVal value As Boolean)
                MyBase.Rows(row).Visible = Not value
            End Set
        End Property
        Public Property ColWidth(ByVal col As Integer) As Integer
            Get
                Return MyBase.Cols(col).Width
            End Get
            Set(ByVal value As Integer)
                MyBase.Cols(col).Width = value
            End Set
        End Property
        Public Property RowHeight(ByVal row As Integer) As Integer
            Get
                Return MyBase.Rows(row).Height
            End Get
            Set(ByVal value As Integer)
                If _rowHeightMin > 0 Then value = Math.Max(value, _rowHeightMin)
                If _rowHeightMax > 0 Then value = Math.Min(value, _rowHeightMax)
                MyBase.Rows(row).Height = value
            End Set
        End Property
        Public Property ColAlignment(ByVal col As Integer) As AlignmentSettings
            Get
                Dim s As CellStyle = MyBase.Cols(col).Style
                If s Is Nothing OrElse Not s.HasAlign Then Return AlignmentSettings.flexAlignGeneral
                Return CType(CInt(s.TextAlign), AlignmentSettings)
            End Get
            Set(ByVal value As AlignmentSettings)
                MyBase.Cols(col).TextAlign = ToTextAlign(value)
            End Set
        End Property
        Public Property ColKey(ByVal col As Integer) As String
            Get
                Return MyBase.Cols(col).Name
            End Get
            Set(ByVal value As String)
                MyBase.Cols(col).Name = value
            End Set
        End Property
        ''' <summary>Index of the column whose key (name) is given, -1 if none.</summary>
        Public ReadOnly Property ColIndex(ByVal key As String) As Integer
            Get
                Return MyBase.Cols.IndexOf(key)
            End Get
        End Property
        ''' <summary>Whether equal neighbouring cells of the row show as one (with MergeCells set).</summary>
        Public Property MergeRow(ByVal row As Integer) As Boolean
            Get
                Return MyBase.Rows(row).Merge
            End Get
            Set(ByVal value As Boolean)
                MyBase.Rows(row).Merge = value : Invalidate()
            End Set
        End Property
        Public Property MergeCol(ByVal col As Integer) As Boolean
            Get
                Return MyBase.Cols(col).Merge
            End Get
            Set(ByVal value As Boolean)
                MyBase.Cols(col).Merge = value : Invalidate()
            End Set
        End Property
        Public Property MergeCells() As MergeSettings
            Get
                Select Case AllowMerging
                    Case AllowMergingEnum.Free : Return MergeSettings.flexMergeFree
                    Case AllowMergingEnum.RestrictRows : Return MergeSettings.flexMergeRestrictRows
                    Case AllowMergingEnum.RestrictCols : Return MergeSettings.flexMergeRestrictColumns
                    Case AllowMergingEnum.RestrictAll : Return MergeSettings.flexMergeRestrictAll
                    Case AllowMergingEnum.FixedOnly : Return MergeSettings.flexMergeFixedOnly
                    Case AllowMergingEnum.Spill : Return MergeSettings.flexMergeSpill
                    Case AllowMergingEnum.Nodes : Return MergeSettings.flexMergeOutline
                End Select
                Return MergeSettings.flexMergeNever
            End Get
            Set(ByVal value As MergeSettings)
                Select Case value
                    Case MergeSettings.flexMergeFree : AllowMerging = AllowMergingEnum.Free
                    Case MergeSettings.flexMergeRestrictRows : AllowMerging = AllowMergingEnum.RestrictRows
                    Case MergeSettings.flexMergeRestrictColumns : AllowMerging = AllowMergingEnum.RestrictCols
                    Case MergeSettings.flexMergeRestrictAll : AllowMerging = AllowMergingEnum.RestrictAll
                    Case MergeSettings.flexMergeFixedOnly : AllowMerging = AllowMergingEnum.FixedOnly
                    Case MergeSettings.flexMergeSpill : AllowMerging = AllowMergingEnum.Spill
                    Case MergeSettings.flexMergeOutline : AllowMerging = AllowMergingEnum.Nodes
                    Case Else : AllowMerging = AllowMergingEnum.None
                End Select
                Invalidate()
            End Set
        End Property

        '--- behaviour ----------------------------------------------------------------------
        Public Property Editable() As EditableSettings
            Get
                Return _editable
            End Get
            Set(ByVal value As EditableSettings)
                _editable = value
                AllowEditing = value <> EditableSettings.flexEDNone
            End Set
        End Property
        Protected Overrides Function MouseCanEdit() As Boolean
            Return _editable = EditableSettings.flexEDKbdMouse
        End Function
        Protected Overrides Function SelectionAllowed() As Boolean
            Return AllowSelection
        End Function
        Public Property SelectionMode() As SelModeSettings
            Get
                Return _selMode
            End Get
            Set(ByVal value As SelModeSettings)
                _selMode = value : Invalidate()
            End Set
        End Property
        ''' <summary>By-row selection paints the selected rows whole.</summary>
        Friend Overrides Function SelectionShown() As CellRange
            Dim s As CellRange = Selection
            If _selMode = SelModeSettings.flexSelectionByRow OrElse _selMode = SelModeSettings.flexSelectionListBox Then
                s.c1 = FixedCols : s.c2 = MyBase.Cols.Count - 1
            ElseIf _selMode = SelModeSettings.flexSelectionByColumn Then
                s.r1 = FixedRows : s.r2 = MyBase.Rows.Count - 1
            End If
            Return s
        End Function
        Public Property ExplorerBar() As ExplorerBarSettings
            Get
                Return _explorer
            End Get
            Set(ByVal value As ExplorerBarSettings)
                _explorer = value
                AllowSorting = If((value And ExplorerBarSettings.flexExSort) <> 0, AllowSortingEnum.SingleColumn, AllowSortingEnum.None)
                AllowDragging = If((value And ExplorerBarSettings.flexExMove) <> 0, AllowDraggingEnum.Columns, AllowDraggingEnum.None)
                ShowSort = value = ExplorerBarSettings.flexExSortShow OrElse value = ExplorerBarSettings.flexExSortShowAndMove
            End Set
        End Property
        Public Property AllowUserResizing() As AllowUserResizeSettings
            Get
                ' Rows can never be resized by the user here. flexResizeRows gives no resizing,
                ' and flexResizeBoth reads back as flexResizeColumns. The real grid keeps both row
                ' and column resizing.
                Return If(AllowResizing, AllowUserResizeSettings.flexResizeColumns, AllowUserResizeSettings.flexResizeNone)
            End Get
            Set(ByVal value As AllowUserResizeSettings)
                AllowResizing = value = AllowUserResizeSettings.flexResizeColumns OrElse value = AllowUserResizeSettings.flexResizeBoth
            End Set
        End Property
        ''' <summary>Setting a sort order sorts the rows by the current column (Col to ColSel).</summary>
        Public Shadows WriteOnly Property Sort() As SortSettings
            Set(ByVal value As SortSettings)
                If value = SortSettings.flexSortNone OrElse Col < 0 Then Return
                ' Only the parity of the value picks the direction, so the numeric, string and
                ' case-insensitive orders all sort alike. For example, flexSortNumericAscending
                ' (3) is odd and sorts ascending, and flexSortStringDescending (8) is even and
                ' sorts descending. The real grid compares values by the kind each setting names.
                Dim desc As Boolean = CInt(value) Mod 2 = 0
                MyBase.Sort(If(desc, SortFlags.Descending, SortFlags.Ascending), Math.Min(Col, Math.Max(Col, ColSel)), Math.Max(Col, ColSel))
            End Set
        End Property

        '--- appearance ---------------------------------------------------------------------
        Public Property BackColorFixed() As Color
            Get
                Return Styles.Fixed.BackColor
            End Get
            Set(ByVal value As Color)
                Styles.Fixed.BackColor = value
            End Set
        End Property
        Public Property ForeColorFixed() As Color
            Get
                Return Styles.Fixed.ForeColor
            End Get
            Set(ByVal value As Color)
                Styles.Fixed.ForeColor = value
            End Set
        End Property
        Public Property BackColorAlternate() As Color
            Get
                Return Styles.Alternate.BackColor
            End Get
            Set(ByVal value As Color)
                Styles.Alternate.BackColor = value
            End Set
        End Property
        Public Property BackColorSel() As Color
            Get
                Return Styles.Highlight.BackColor
            End Get
            Set(ByVal value As Color)
                Styles.Highlight.BackColor = value
            End Set
        End Property
        Public Property ForeColorSel() As Color
            Get
                Return Styles.Highlight.ForeColor
            End Get
            Set(ByVal value As Color)
                Styles.Highlight.ForeColor = value
            End Set
        End Property
        Public Property BackColorBkg() As Color
            Get
                Return Styles.EmptyArea.BackColor
            End Get
            Set(ByVal value As Color)
                Styles.EmptyArea.BackColor = value
            End Set
        End Property
        Public Property GridColor() As Color
            Get
                Return _gridColor
            End Get
            Set(ByVal value As Color)
                _gridColor = value : Invalidate()
            End Set
        End Property
        Public Property GridColorFixed() As Color
            Get
                Return _gridColorFixed
            End Get
            Set(ByVal value As Color)
                _gridColorFixed = value : Invalidate()
            End Set
        End Property
        Public Property GridLines() As GridStyleSettings
            Get
                Return _gridLines
            End Get
            Set(ByVal value As GridStyleSettings)
                _gridLines = value : Invalidate()
            End Set
        End Property
        Public Property GridLinesFixed() As GridStyleSettings
            Get
                Return _gridLinesFixed
            End Get
            Set(ByVal value As GridStyleSettings)
                _gridLinesFixed = value : Invalidate()
            End Set
        End Property
        Public Property WordWrap() As Boolean
            Get
                Return _wordWrap
            End Get
            Set(ByVal value As Boolean)
                _wordWrap = value
                Styles.Normal.WordWrap = value
            End Set
        End Property
        Public Property RowHeightMin() As Integer
            Get
                Return _rowHeightMin
            End Get
            Set(ByVal value As Integer)
                _rowHeightMin = value
            End Set
        End Property
        Public Property RowHeightMax() As Integer
            Get
                Return _rowHeightMax
            End Get
            Set(ByVal value As Integer)
                _rowHeightMax = value
            End Set
        End Property

        Protected Overrides Sub DrawGridLines(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rect As Rectangle, ByVal isFixed As Boolean)
            Dim style As GridStyleSettings = If(isFixed, _gridLinesFixed, _gridLines)
            If style = GridStyleSettings.flexGridNone Then Return
            If isFixed AndAlso (style = GridStyleSettings.flexGridInset OrElse style = GridStyleSettings.flexGridRaised OrElse TextStyleFixed <> TextStyleSettings.flexTextFlat) Then
                ControlPaint.DrawBorder3D(g, rect, If(style = GridStyleSettings.flexGridInset, Border3DStyle.SunkenOuter, Border3DStyle.RaisedInner))
                Return
            End If
            Using p As New Pen(If(isFixed, _gridColorFixed, _gridColor))
                If style <> GridStyleSettings.flexGridFlatHorz Then g.DrawLine(p, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
                If style <> GridStyleSettings.flexGridFlatVert Then g.DrawLine(p, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
            End Using
        End Sub

        Private Sub OnGridChanged(ByVal type As GridChangedTypeEnum, ByVal row As Integer)
            RaiseGridChanged(New GridChangedEventArgs(type, row, -1))
        End Sub
    End Class
End Namespace
