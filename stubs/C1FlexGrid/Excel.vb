' Stand-in for the ComponentOne FlexGrid (not served by NuGet): SaveExcel, handing on to NPOI.
' A .xlsx name writes an Office Open XML workbook, any other name the binary .xls format. When the
' file is there already the sheet is added to it (a sheet of the same name is replaced), so several
' grids can be saved as sheets of one workbook.
Imports System.IO
Imports NPOI.SS.UserModel

Namespace C1.Win.C1FlexGrid
    Partial Public Class C1FlexGridBase
        Public Sub SaveExcel(ByVal fileName As String)
            SaveExcel(fileName, "Sheet1", FileFlags.None)
        End Sub
        Public Sub SaveExcel(ByVal fileName As String, ByVal flags As FileFlags)
            SaveExcel(fileName, "Sheet1", flags)
        End Sub
        Public Sub SaveExcel(ByVal fileName As String, ByVal sheetName As String)
            SaveExcel(fileName, sheetName, FileFlags.None)
        End Sub
        ''' <summary>Writes the cells (the fixed ones too with IncludeFixedCells) to a sheet of an Excel file.</summary>
        Public Sub SaveExcel(ByVal fileName As String, ByVal sheetName As String, ByVal flags As FileFlags)
            Dim xlsx As Boolean = fileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase)
            Dim wb As IWorkbook = Nothing
            If File.Exists(fileName) AndAlso New FileInfo(fileName).Length > 0 Then
                Try
                    Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                        wb = WorkbookFactory.Create(fs)
                    End Using
                Catch ex As Exception
                    wb = Nothing ' not a workbook: it is overwritten
                End Try
            End If
            If wb Is Nothing Then wb = If(xlsx, CType(New NPOI.XSSF.UserModel.XSSFWorkbook(), IWorkbook), New NPOI.HSSF.UserModel.HSSFWorkbook())
            If String.IsNullOrEmpty(sheetName) Then sheetName = "Sheet1"
            Dim old As Integer = wb.GetSheetIndex(sheetName)
            If old >= 0 AndAlso old < wb.NumberOfSheets Then wb.RemoveSheetAt(old) ' NPOI's .xls answers 0 when there is no sheet
            Dim sh As ISheet = wb.CreateSheet(sheetName)
            Dim bold As ICellStyle = wb.CreateCellStyle()
            Dim bf As IFont = wb.CreateFont() : bf.IsBold = True : bold.SetFont(bf)
            Dim withFixed As Boolean = (flags And FileFlags.IncludeFixedCells) <> 0
            Dim visibleOnly As Boolean = (flags And FileFlags.VisibleOnly) <> 0
            Dim y As Integer = 0
            For r As Integer = If(withFixed, 0, Rows.Fixed) To Rows.Count - 1
                If visibleOnly AndAlso Not Rows(r).Visible Then Continue For
                If (flags And FileFlags.SelectedRowsOnly) <> 0 AndAlso r >= Rows.Fixed AndAlso Not (r >= Math.Min(Row, RowSel) AndAlso r <= Math.Max(Row, RowSel)) Then Continue For
                Dim xr As IRow = sh.CreateRow(y)
                Dim x As Integer = 0
                For c As Integer = If(withFixed, 0, Cols.Fixed) To Cols.Count - 1
                    If visibleOnly AndAlso Not Cols(c).Visible Then Continue For
                    Dim v As Object = GetData(r, c)
                    If v IsNot Nothing Then
                        Dim cell As ICell = xr.CreateCell(x)
                        If TypeOf v Is Boolean Then
                            cell.SetCellValue(CBool(v))
                        ElseIf TypeOf v Is Date Then
                            cell.SetCellValue(GetDataDisplay(r, c))
                        ElseIf IsNumeric(v) AndAlso Not TypeOf v Is String Then
                            cell.SetCellValue(Convert.ToDouble(v))
                        Else
                            cell.SetCellValue(GetDataDisplay(r, c))
                        End If
                        If r < Rows.Fixed Then cell.CellStyle = bold
                    End If
                    If y = 0 Then sh.SetColumnWidth(x, Math.Min(255, Math.Max(1, Cols(c).Width \ 7)) * 256)
                    x += 1
                Next
                y += 1
            Next
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                wb.Write(fs)
            End Using
        End Sub
    End Class
End Namespace
