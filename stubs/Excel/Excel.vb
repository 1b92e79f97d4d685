' Stand-in for Microsoft Excel's object model (Microsoft.Office.Interop.Excel), which is not to be
' had here: only the members that 012 CTExcel calls, written from its calls. Workbooks are NPOI
' workbooks, so SaveAs writes a real .xls (HSSF) or .xlsx (XSSF) file. Visible = True, which leaves
' a real Excel open to the user, here saves each workbook not yet saved into the temp folder
' (Workbook.FullName tells where). register.sh registers "Excel.Application" in Mono's registry.
Imports System.IO
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlBorderWeight
        xlHairline = 1
        xlThin = 2
        xlMedium = -4138
        xlThick = 4
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlDouble = -4119
        xlLineStyleNone = -4142
    End Enum

    Public Class Application
        Private ReadOnly lWorkbooks As New Workbooks(Me)
        Private bVisible As Boolean
        Private ReadOnly lCommandBars As New Dictionary(Of String, CommandBar)(StringComparer.OrdinalIgnoreCase)

        Public SheetsInNewWorkbook As Integer = 1
        Public DisplayExcel4Menus As Boolean
        Public DisplayFormulaBar As Boolean = True
        Public DisplayStatusBar As Boolean = True
        Public DisplayFullScreen As Boolean

        Public ReadOnly Property Version() As String
            Get
                ' A fixed "16.0" is returned whatever is installed, where Excel reports the
                ' version of the running application.
                Return "16.0"
            End Get
        End Property

        Public ReadOnly Property Application() As Application
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Workbooks() As Workbooks
            Get
                Return lWorkbooks
            End Get
        End Property

        Public ReadOnly Property CommandBars(ByVal Name As String) As CommandBar
            Get
                ' An unknown name creates a new bar here, while Excel raises an error for a
                ' command bar that does not exist.
                If Not lCommandBars.ContainsKey(Name) Then lCommandBars(Name) = New CommandBar
                Return lCommandBars(Name)
            End Get
        End Property

        Public Property Visible() As Boolean
            Get
                Return bVisible
            End Get
            Set(ByVal Value As Boolean)
                bVisible = Value
                If Value Then
                    For Each oBook As Workbook In lWorkbooks.Items
                        If oBook.FullName = "" Then
                            oBook.SaveAs(Path.Combine(Path.GetTempPath(), "Book" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".xlsx"))
                        End If
                    Next
                End If
            End Set
        End Property

        Public Sub Quit()
            ' Every workbook is closed without saving or prompting, while Excel can ask about
            ' unsaved changes before it quits.
            For Each oBook As Workbook In lWorkbooks.Items.ToArray()
                oBook.Close()
            Next
        End Sub
    End Class

    Public Class CommandBar
        Public Visible As Boolean = True
    End Class

    Public Class Workbooks
        Private ReadOnly oApp As Application
        Friend ReadOnly Items As New List(Of Workbook)

        Friend Sub New(ByVal App As Application)
            oApp = App
        End Sub

        ''' <summary>
        ''' A new workbook with Application.SheetsInNewWorkbook sheets named Sheet1, Sheet2, ...
        ''' </summary>
        Public Function Add() As Workbook
            Dim oBook As New Workbook(Me, oApp.SheetsInNewWorkbook)
            Items.Add(oBook)
            Return oBook
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly oBooks As Workbooks
        Private ReadOnly lSheets As New List(Of Worksheet)
        Private sFullName As String = ""

        Friend Sub New(ByVal Books As Workbooks, ByVal SheetCount As Integer)
            oBooks = Books
            For i As Integer = 1 To Math.Max(1, SheetCount)
                lSheets.Add(New Worksheet("Sheet" & i))
            Next
        End Sub

        ''' <summary>
        ''' 1-based, as in Excel.
        ''' </summary>
        Public ReadOnly Property Sheets(ByVal Index As Object) As Worksheet
            Get
                ' Only a number works here, while Excel also accepts a sheet name; a name such as
                ' "Sheet1" makes CInt throw an InvalidCastException.
                Return lSheets(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property FullName() As String
            Get
                Return sFullName
            End Get
        End Property

        ''' <summary>
        ''' Writes the workbook: .xlsx as Office Open XML, any other name as Excel 97-2003 (.xls).
        ''' </summary>
        Public Sub SaveAs(ByVal Filename As Object, Optional ByVal FileFormat As Object = Nothing)
            ' FileFormat is ignored and the extension alone picks the format, unlike Excel, which
            ' writes the format that FileFormat names.
            Dim sName As String = CStr(Filename)
            Dim oBook As IWorkbook
            If sName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                oBook = New NPOI.XSSF.UserModel.XSSFWorkbook()
            Else
                oBook = New NPOI.HSSF.UserModel.HSSFWorkbook()
            End If
            For Each oSheet As Worksheet In lSheets
                oSheet.WriteTo(oBook)
            Next
            Using fs As New FileStream(sName, FileMode.Create, FileAccess.Write)
                oBook.Write(fs)
            End Using
            sFullName = sName
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            ' SaveChanges is ignored and nothing is written, whereas Excel saves the workbook
            ' first when it is True.
            oBooks.Items.Remove(Me)
        End Sub
    End Class

    ''' <summary>
    ''' What one cell holds until the workbook is written.
    ''' </summary>
    Friend Class CellData
        Public Value As Object
        Public Formula As String
        Public NumberFormat As String
        Public Bold As Boolean
        Public HorizontalAlignment As Integer
        Public VerticalAlignment As Integer
        Public WrapText As Boolean
        Public Border As Boolean
        Public FillColor As Integer = -1
    End Class

    Public Class Worksheet
        Private sName As String
        Friend ReadOnly Data As New Dictionary(Of Long, CellData)
        Friend ReadOnly Merges As New List(Of Integer())
        Friend ReadOnly RowHeights As New Dictionary(Of Integer, Double)
        Friend ReadOnly AutoFitColumns As New HashSet(Of Integer)

        Friend Sub New(ByVal Name As String)
            sName = Name
        End Sub

        Public Property Name() As String
            Get
                Return sName
            End Get
            Set(ByVal Value As String)
                sName = Value
            End Set
        End Property

        ''' <summary>
        ''' The whole sheet; Cells(row, column) is one cell.
        ''' </summary>
        Public ReadOnly Property Cells() As Range
            Get
                Return New Range(Me, 1, 1, 1048576, 16384)
            End Get
        End Property

        ''' <summary>
        ''' The rectangle spanned by two cells (Range objects or "A1" style addresses).
        ''' </summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim r1 As Range = ToRange(Cell1)
                Dim r2 As Range = If(Cell2 Is Nothing, r1, ToRange(Cell2))
                Return New Range(Me, Math.Min(r1.Row, r2.Row), Math.Min(r1.Column, r2.Column),
                                 Math.Max(r1.LastRow, r2.LastRow), Math.Max(r1.LastColumn, r2.LastColumn))
            End Get
        End Property

        Private Function ToRange(ByVal Cell As Object) As Range
            If TypeOf Cell Is Range Then Return CType(Cell, Range)
            Dim oRef As New CellReference(CStr(Cell))
            Return New Range(Me, oRef.Row + 1, oRef.Col + 1, oRef.Row + 1, oRef.Col + 1)
        End Function

        Friend Function Cell(ByVal Row As Integer, ByVal Column As Integer) As CellData
            Dim lKey As Long = CLng(Row) * 100000L + Column
            If Not Data.ContainsKey(lKey) Then Data(lKey) = New CellData
            Return Data(lKey)
        End Function

        Friend Sub WriteTo(ByVal oBook As IWorkbook)
            Dim oSheet As ISheet = oBook.CreateSheet(sName)
            Dim oStyles As New Dictionary(Of String, ICellStyle)
            Dim oFormat As IDataFormat = oBook.CreateDataFormat()
            For Each kv As KeyValuePair(Of Long, CellData) In Data
                Dim iRow As Integer = CInt(kv.Key \ 100000L) - 1
                Dim iCol As Integer = CInt(kv.Key Mod 100000L) - 1
                Dim d As CellData = kv.Value
                Dim oRow As IRow = If(oSheet.GetRow(iRow), oSheet.CreateRow(iRow))
                Dim oCell As ICell = oRow.CreateCell(iCol)
                If d.Formula IsNot Nothing Then
                    oCell.SetCellFormula(d.Formula)
                ElseIf d.Value Is Nothing OrElse TypeOf d.Value Is DBNull Then
                ElseIf TypeOf d.Value Is String Then
                    oCell.SetCellValue(CStr(d.Value))
                ElseIf TypeOf d.Value Is Boolean Then
                    oCell.SetCellValue(CBool(d.Value))
                ElseIf TypeOf d.Value Is DateTime Then
                    oCell.SetCellValue(CDate(d.Value))
                ElseIf IsNumeric(d.Value) Then
                    oCell.SetCellValue(CDbl(d.Value))
                Else
                    oCell.SetCellValue(d.Value.ToString())
                End If
                Dim sKey As String = d.NumberFormat & "|" & d.Bold & "|" & d.HorizontalAlignment & "|" & d.VerticalAlignment & "|" & d.WrapText & "|" & d.Border & "|" & d.FillColor
                If sKey <> "||False|0|0|False|False|-1" Then
                    If Not oStyles.ContainsKey(sKey) Then
                        Dim oStyle As ICellStyle = oBook.CreateCellStyle()
                        If d.NumberFormat IsNot Nothing Then oStyle.DataFormat = oFormat.GetFormat(d.NumberFormat)
                        If d.Bold Then
                            Dim oFont As IFont = oBook.CreateFont()
                            oFont.IsBold = True
                            oStyle.SetFont(oFont)
                        End If
                        ' Only centred horizontal alignment and top vertical alignment reach the
                        ' file; any other alignment constant set on the range is dropped here,
                        ' though Excel applies it.
                        If d.HorizontalAlignment = -4108 Then oStyle.Alignment = HorizontalAlignment.Center
                        If d.VerticalAlignment = -4160 Then oStyle.VerticalAlignment = VerticalAlignment.Top
                        oStyle.WrapText = d.WrapText
                        If d.Border Then
                            oStyle.BorderTop = BorderStyle.Thin : oStyle.BorderBottom = BorderStyle.Thin
                            oStyle.BorderLeft = BorderStyle.Thin : oStyle.BorderRight = BorderStyle.Thin
                        End If
                        ' The fill colour is written only to .xlsx; an .xls file gets no fill,
                        ' though Excel fills cells in both formats.
                        If d.FillColor >= 0 AndAlso TypeOf oBook Is NPOI.XSSF.UserModel.XSSFWorkbook Then
                            Dim rgb() As Byte = {CByte(d.FillColor And 255), CByte((d.FillColor >> 8) And 255), CByte((d.FillColor >> 16) And 255)}
                            CType(oStyle, NPOI.XSSF.UserModel.XSSFCellStyle).SetFillForegroundColor(New NPOI.XSSF.UserModel.XSSFColor(rgb))
                            oStyle.FillPattern = FillPattern.SolidForeground
                        End If
                        oStyles(sKey) = oStyle
                    End If
                    oCell.CellStyle = oStyles(sKey)
                End If
            Next
            For Each m As Integer() In Merges
                If m(0) <> m(2) OrElse m(1) <> m(3) Then oSheet.AddMergedRegion(New CellRangeAddress(m(0) - 1, m(2) - 1, m(1) - 1, m(3) - 1))
            Next
            For Each kv As KeyValuePair(Of Integer, Double) In RowHeights
                Dim oRow As IRow = If(oSheet.GetRow(kv.Key - 1), oSheet.CreateRow(kv.Key - 1))
                oRow.HeightInPoints = CSng(kv.Value)
            Next
            For Each iCol As Integer In AutoFitColumns
                ' Width from the longest text, as AutoSizeColumn needs fonts that may be missing.
                Dim iLen As Integer = 8
                For Each kv As KeyValuePair(Of Long, CellData) In Data
                    If CInt(kv.Key Mod 100000L) = iCol AndAlso kv.Value.Value IsNot Nothing Then iLen = Math.Max(iLen, kv.Value.Value.ToString().Length + 2)
                Next
                oSheet.SetColumnWidth(iCol - 1, Math.Min(255, iLen) * 256)
            Next
        End Sub
    End Class

    Public Class Font
        Private ReadOnly oRange As Range
        Friend Sub New(ByVal Owner As Range)
            oRange = Owner
        End Sub
        Public WriteOnly Property Bold() As Object
            Set(ByVal Value As Object)
                oRange.ForEach(Sub(d) d.Bold = CBool(Value))
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly oRange As Range
        Friend Sub New(ByVal Owner As Range)
            oRange = Owner
        End Sub
        Public WriteOnly Property Weight() As Object
            Set(ByVal Value As Object)
                ' The weight given is ignored and all four sides of each cell get a thin line,
                ' where Excel applies the chosen weight to the borders.
                oRange.ForEach(Sub(d) d.Border = True)
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly oRange As Range
        Friend Sub New(ByVal Owner As Range)
            oRange = Owner
        End Sub
        ''' <summary>
        ''' R + G*256 + B*65536, as RGB() gives it.
        ''' </summary>
        Public WriteOnly Property Color() As Object
            Set(ByVal Value As Object)
                oRange.ForEach(Sub(d) d.FillColor = CInt(Value))
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A rectangle of cells, 1-based. Range(row, column) (the default property) is one cell
    ''' relative to its top left; setting it sets that cell's value.
    ''' </summary>
    Public Class Range
        Private ReadOnly oSheet As Worksheet
        Friend ReadOnly Row As Integer
        Friend ReadOnly Column As Integer
        Friend ReadOnly LastRow As Integer
        Friend ReadOnly LastColumn As Integer

        Friend Sub New(ByVal Sheet As Worksheet, ByVal Row As Integer, ByVal Column As Integer, ByVal LastRow As Integer, ByVal LastColumn As Integer)
            oSheet = Sheet
            Me.Row = Row
            Me.Column = Column
            Me.LastRow = LastRow
            Me.LastColumn = LastColumn
        End Sub

        Friend Sub ForEach(ByVal Action As Action(Of CellData))
            For r As Integer = Row To LastRow
                For c As Integer = Column To LastColumn
                    Action(oSheet.Cell(r, c))
                Next
            Next
        End Sub

        Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                Dim r As Integer = Row + CInt(RowIndex) - 1
                Dim c As Integer = Column + If(ColumnIndex Is Nothing, 0, CInt(ColumnIndex) - 1)
                Return New Range(oSheet, r, c, r, c)
            End Get
            Set(ByVal Value As Object)
                Dim oCell As Range = CType(Item(RowIndex, ColumnIndex), Range)
                oCell.Value2 = If(TypeOf Value Is Range, CType(Value, Range).Value2, Value)
            End Set
        End Property

        ''' <summary>
        ''' A 2-D array fills the range from its top-left part; any other value goes into every cell.
        ''' Reading gives the top-left cell's value.
        ''' </summary>
        Public Property Value2() As Object
            Get
                Return oSheet.Cell(Row, Column).Value
            End Get
            Set(ByVal Value As Object)
                Dim arr As Array = TryCast(Value, Array)
                For r As Integer = Row To LastRow
                    For c As Integer = Column To LastColumn
                        Dim d As CellData = oSheet.Cell(r, c)
                        d.Formula = Nothing
                        If arr IsNot Nothing AndAlso arr.Rank = 2 Then
                            Dim i As Integer = arr.GetLowerBound(0) + r - Row
                            Dim j As Integer = arr.GetLowerBound(1) + c - Column
                            ' When the array is smaller than the range, the extra cells are left
                            ' empty here, while Excel puts #N/A in them.
                            d.Value = If(i <= arr.GetUpperBound(0) AndAlso j <= arr.GetUpperBound(1), arr.GetValue(i, j), Nothing)
                        Else
                            d.Value = Value
                        End If
                    Next
                Next
            End Set
        End Property

        ''' <summary>
        ''' Text starting with "=" is a formula; other text is a value.
        ''' </summary>
        Public Property Formula() As Object
            Get
                Dim d As CellData = oSheet.Cell(Row, Column)
                Return If(d.Formula Is Nothing, d.Value, "=" & d.Formula)
            End Get
            Set(ByVal Value As Object)
                ' A value that is not text is turned into a string, so 5 is stored as the text
                ' "5"; Excel stores the number 5.
                Dim s As String = CStr(Value)
                ForEach(Sub(d)
                            If s.StartsWith("=") Then
                                d.Formula = s.Substring(1).Trim()
                                d.Value = Nothing
                            Else
                                d.Formula = Nothing
                                d.Value = s
                            End If
                        End Sub)
            End Set
        End Property

        Public WriteOnly Property NumberFormat() As Object
            Set(ByVal Value As Object)
                ForEach(Sub(d) d.NumberFormat = CStr(Value))
            End Set
        End Property

        Public WriteOnly Property HorizontalAlignment() As Object
            Set(ByVal Value As Object)
                ForEach(Sub(d) d.HorizontalAlignment = CInt(Value))
            End Set
        End Property

        Public WriteOnly Property VerticalAlignment() As Object
            Set(ByVal Value As Object)
                ForEach(Sub(d) d.VerticalAlignment = CInt(Value))
            End Set
        End Property

        Public WriteOnly Property WrapText() As Object
            Set(ByVal Value As Object)
                ForEach(Sub(d) d.WrapText = CBool(Value))
            End Set
        End Property

        Public WriteOnly Property RowHeight() As Object
            Set(ByVal Value As Object)
                For r As Integer = Row To LastRow
                    oSheet.RowHeights(r) = CDbl(Value)
                Next
            End Set
        End Property

        Public ReadOnly Property Font() As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Borders() As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        Public ReadOnly Property Interior() As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Columns() As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Width in points, at Excel's standard 8.43 characters (48 points) a column.
        ''' </summary>
        Public ReadOnly Property Width() As Object
            Get
                Return (LastColumn - Column + 1) * 48.0
            End Get
        End Property

        Public ReadOnly Property EntireColumn() As Range
            Get
                Return New Range(oSheet, 1, Column, 1048576, LastColumn)
            End Get
        End Property

        Public ReadOnly Property EntireRow() As Range
            Get
                Return New Range(oSheet, Row, 1, LastRow, 16384)
            End Get
        End Property

        ''' <summary>
        ''' Merges the range into one cell, which keeps the top-left value.
        ''' </summary>
        Public Sub Merge(Optional ByVal Across As Object = Nothing)
            ' Across is ignored, so the whole block becomes one region, while Excel with Across
            ' True merges each row on its own.
            oSheet.Merges.Add(New Integer() {Row, Column, LastRow, LastColumn})
        End Sub

        ''' <summary>
        ''' Fits the widths of the range's columns to their text (rows keep their height).
        ''' </summary>
        Public Sub AutoFit()
            ' A range that covers every column, such as the one from EntireRow, is skipped and
            ' nothing happens, whereas Excel fits the row heights there.
            If LastColumn - Column < 16383 Then
                For c As Integer = Column To LastColumn
                    oSheet.AutoFitColumns.Add(c)
                Next
            End If
        End Sub

        ''' <summary>
        ''' A border round the range; the stand-in draws a thin border on the edge cells.
        ''' </summary>
        Public Sub BorderAround(Optional ByVal LineStyle As Object = Nothing, Optional ByVal Weight As Object = Nothing, Optional ByVal ColorIndex As Object = Nothing, Optional ByVal Color As Object = Nothing)
            ' All four arguments are ignored, and each edge cell gets a thin line on all four of
            ' its sides, so its inner sides are drawn too; Excel draws only the outer outline in
            ' the given style.
            For r As Integer = Row To LastRow
                For c As Integer = Column To LastColumn
                    If r = Row OrElse r = LastRow OrElse c = Column OrElse c = LastColumn Then oSheet.Cell(r, c).Border = True
                Next
            Next
        End Sub
    End Class
End Namespace
