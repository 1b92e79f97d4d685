Imports Xunit
Imports NPOI.SS.UserModel

''' <summary>
''' 012's CreateExcel through the Excel stand-in (stubs/Excel, registered by its register.sh),
''' read back with NPOI.
''' </summary>
Public Class CTExcelTests
    <Fact>
    Public Sub CreateExcelWritesOneSheetPerTableWithTotals()
        ' Three tables go into the set: two with rows and one with only a column, so one sheet per
        ' table is checked in the set's order, including an empty table.
        Dim ds As New DataSet
        Dim trades As DataTable = ds.Tables.Add("Trades")
        trades.Columns.Add("T.Symbol", GetType(String))
        trades.Columns.Add("Qty", GetType(Integer))
        trades.Columns.Add("Price", GetType(Decimal))
        ' The totals row must give Qty 10 + 30 = 40 and Price 2.5 + 4 = 6.5, which are the values
        ' the evaluated SUM formulas are compared with below.
        trades.Rows.Add("ABC", 10, 2.5D)
        trades.Rows.Add("XYZ", 30, 4D)
        Dim fees As DataTable = ds.Tables.Add("Fees")
        fees.Columns.Add("Kind", GetType(String))
        fees.Rows.Add("Clearing")
        ds.Tables.Add("Limits").Columns.Add("Venue", GetType(String))   ' no rows: its sheet holds the header only
        ' A fresh random name on each run means the read-back can never pick up a file left by an
        ' earlier run.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xls")

        Dim excel As New CTExcel.CTExcel
        Assert.True(excel.ExcelAvailable)
        excel.CreateExcel(ds, "A1", False, file)

        Dim book As IWorkbook
        Using fs As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read)
            book = WorkbookFactory.Create(fs)
        End Using
        ' The stream is already closed and the workbook is loaded in memory, so the file can be
        ' deleted before the assertions run.
        IO.File.Delete(file)
        ' Only the first two sheet names are compared here; the third sheet is checked through its
        ' header cell at the end.
        Assert.Equal(New String() {"Trades", "Fees"}, {book.GetSheetAt(0).SheetName, book.GetSheetAt(1).SheetName})
        Dim sheet As ISheet = book.GetSheetAt(0)
        ' Header on row 1 without the "T." prefix, data from row 2, totals of the number columns on row 4.
        Assert.Equal("Symbol", sheet.GetRow(0).GetCell(0).StringCellValue)
        ' NPOI rows are zero-based and row 0 holds the header, so index 2 is the second data row,
        ' XYZ.
        Assert.Equal("XYZ", sheet.GetRow(2).GetCell(0).StringCellValue)
        Assert.Equal(4.0, sheet.GetRow(2).GetCell(2).NumericCellValue)
        ' The totals are stored as formulas, so their values are computed with NPOI's evaluator
        ' rather than read as plain numbers.
        Dim eval As IFormulaEvaluator = book.GetCreationHelper().CreateFormulaEvaluator()
        Assert.Equal("Total", sheet.GetRow(3).GetCell(0).StringCellValue)
        ' Zero-based row 3 is sheet row 4, and B2:B3 covers exactly the two data rows, so the
        ' totals sit directly under the last data row.
        Assert.Equal("SUM(B2:B3)", sheet.GetRow(3).GetCell(1).CellFormula)
        Assert.Equal(40.0, eval.Evaluate(sheet.GetRow(3).GetCell(1)).NumberValue)
        Assert.Equal(6.5, eval.Evaluate(sheet.GetRow(3).GetCell(2)).NumberValue)
        Assert.Equal("Clearing", book.GetSheetAt(1).GetRow(1).GetCell(0).StringCellValue)
        ' The rowless table still gets its own third sheet, which holds its header and nothing
        ' else.
        Assert.Equal("Venue", book.GetSheetAt(2).GetRow(0).GetCell(0).StringCellValue)
    End Sub
End Class
