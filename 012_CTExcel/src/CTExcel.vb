Imports Microsoft.Office.Core

''' <summary>
''' Builds one worksheet per DataTable in a new Excel instance through COM. When no summary indexes
''' are given, FindSummaryCol fills lArrSummaryColumns for each sheet and it is cleared after the
''' sheets are built; the merged-heading loop advances ColumnHeadingStart and restores it after
''' each sheet.
''' </summary>
Public Class CTExcel

    Dim lArrSummaryColumns() As Integer
    Dim lArrSummarySkipColumns() As Integer
    Dim lArrGroupColumns() As Integer
    Dim larrMergeColumns() As Integer
    Dim lArrAvgColumns() As Integer

    Dim lArrCompanyAdd() As String
    Dim lReportTitle() As String
    Dim lReportDesc() As String
    Dim IALBckgrndColorRows() As Integer
    Dim lWorkSheetName() As String
    Dim sExcelAppName As String


    Dim SColor As Color

    ''' <summary>
    ''' Example: 1234.5 shows as 1,234.50.
    ''' </summary>
    Dim lsDecimalFormat As String = "#,##0.00"
    Dim xlBorder As Excel.XlBorderWeight

    Dim pObjDataSet As New DataSet

    Dim CurrentRow As Integer 'Variable to used to store Cumulative Sum of Row

    Dim lALGroupColumns As ArrayList
    Dim lALSummaryColumns As ArrayList
    Dim lALAverageColumns As ArrayList
    Dim lHTGrandTotal As Hashtable

    Dim HeadingCount As Integer = 0
    Public WordStartFromLeft As Integer 'Use this varible to get Word in Column name from left e.g CUSTOMER_NAME,  As CUSTOMER 
    Public WordStartFromRight As Integer 'Use this varible to get Word in Column name from right e.g CUSTOMER_NAME,  As NAME 
    Public WordCntRemovedFromLeft As Integer 'Use this varible to get removed Word from Column name from left e.g CUSTOMER_NAME,  As NAME 
    Public WordCntRemovedFromRight As Integer 'Use this varible to get removed Word from Column name from right e.g CUSTOMER_NAME,  As CUSTOMER 
    Public ColumnHeadingStart As Integer 'Use this varible to define from where Heading is to be given when you have Merge Columns heading 
    Public WordEnd As Integer
    ''' <summary>
    ''' 0 turns the merged heading row off, and GetStartRowIndex then reserves no row for it.
    ''' </summary>
    Public MergeColCnt As Integer
    Public MergeColStart As Integer 'This Variable is used to get the start Column index of Merge columns
    Public MergeColEnd As Integer
    Public HeadingTable As Boolean = False

    Public AlignCenter As Boolean = False

    Public Property ColorFormat() As System.Drawing.Color
        Get
            Return SColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            SColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Summary, skip, average and group indexes are 0-based DataTable column positions, written at
    ''' sheet column j + index.
    ''' </summary>
    Public Property SummaryColumnIndexes()
        Get
            Return lArrSummaryColumns
        End Get
        Set(ByVal Value)
            lArrSummaryColumns = Value
        End Set
    End Property

    Public Property SummarySkipColumnIndexes()
        Get
            Return lArrSummarySkipColumns
        End Get
        Set(ByVal Value)
            lArrSummarySkipColumns = Value
        End Set
    End Property
    Public Property BackgroundColorRows()
        Get
            Return IALBckgrndColorRows
        End Get
        Set(ByVal Value)
            IALBckgrndColorRows = Value
        End Set
    End Property

    Public Property ExcelBorder()
        Get
            Return xlBorder
        End Get
        Set(ByVal value)
            xlBorder = value
        End Set
    End Property

    Public Property AverageColumnIndexes()
        Get
            Return lArrAvgColumns
        End Get
        Set(ByVal Value)
            lArrAvgColumns = Value
        End Set
    End Property

    Public Property DecimalFormat()
        Get
            Return lsDecimalFormat
        End Get
        Set(ByVal Value)
            lsDecimalFormat = Value
        End Set
    End Property

    Public Property CompanyAddress()
        Get
            Return lArrCompanyAdd
        End Get
        Set(ByVal Value)
            lArrCompanyAdd = Value
        End Set
    End Property

    Public Property ReportTitle()
        Get
            Return lReportTitle
        End Get
        Set(ByVal Value)
            lReportTitle = Value
        End Set
    End Property
    Public Property WorkSheetName()
        Get
            Return lWorkSheetName
        End Get
        Set(ByVal Value)
            lWorkSheetName = Value
        End Set
    End Property
    Public Property ReportDescription()
        Get
            Return lReportDesc
        End Get
        Set(ByVal Value)
            lReportDesc = Value
        End Set
    End Property

    Public Property ExcelAppName()
        Get
            Return sExcelAppName
        End Get
        Set(ByVal Value)
            sExcelAppName = Value
        End Set
    End Property

    Public Property GroupColumnIndexes()
        Get
            Return lArrGroupColumns
        End Get
        Set(ByVal Value)
            lArrGroupColumns = Value
        End Set
    End Property

    ''' ********************************************************************
    ''' <summary>
    ''' This method is to set heading for the Columns that are to be merged
    ''' </summary>
    '''     <param name="MergeStartCol">Store the Column Index from where Merge is to happen</param>
    '''     <param name="MergingColumns">Store the count of Columns in Merge Range</param>
    ''' <remarks>
    ''' <example>
    ''' Merge is require when you do char selection for Column names or to incorporate any word missing from selection in Column Name
    ''' For Example:
    ''' Consider We have selection Columns as ACCOUNT_NAME
    ''' If you want "ACCOUNT" for Merge Columns then we will use 
    ''' Property WordCntRemovedFromRight to remove "_NAME"
    ''' If you want "NAME" for Merge Columns then we will use 
    ''' Property WordCntRemovedFromLeft to remove "ACCOUNT_"
    ''' So in case of Acronyms like ID, LOC, ORD etc. we remove Numeric or Upper Chars from left and we get the Acronyms 
    ''' without spaces.
    ''' </example>
    ''' </remarks>
    ''' ********************************************************************
    Default Public Property MergeColumnIndexes(ByVal WordLimit As Integer, ByVal MergeStartCol As Integer, ByVal MergingColumns As Integer)
        Get
            Return larrMergeColumns
        End Get
        Set(ByVal Value)
            larrMergeColumns = Value
        End Set
    End Property
    ''' ********************************************************************
    ''' <summary>
    ''' This method is to check if data is present in  Dataset
    ''' </summary>
    '''     <param name="lObjDataSet">The Dataset to be checked</param>
    ''' ********************************************************************
    Private Function IsDataPresent(ByRef lObjDataSet As DataSet) As Boolean
        ' Returns True once any table has rows. Otherwise it shows a message and returns the
        ' default False.
        Dim TableObj As DataTable
        For Each TableObj In lObjDataSet.Tables
            If TableObj.Rows.Count > 0 Then
                IsDataPresent = True
                Exit Function
            End If
        Next
        MsgBox("No data present for creating Excel report.")
        Exit Function
    End Function
    ''' ********************************************************************
    ''' <summary>
    ''' This method returns Boolean of Excel Application If Excel is Install or Not
    ''' </summary>
    ''' ********************************************************************
    Public ReadOnly Property ExcelAvailable() As Boolean
        Get
            ' Only checks that the Excel.Application class is registered; no Excel is started.
            Using ObjKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot
                Using wordKey As Microsoft.Win32.RegistryKey = ObjKey.OpenSubKey("Excel.Application")
                    Return Not (wordKey Is Nothing)
                End Using
            End Using
        End Get
    End Property
    ''' ********************************************************************
    ''' <summary>
    ''' This method is to Create Excel from the Dataset Object Passed
    ''' </summary>
    '''     <param name="lObjDataSet">The Dataset to Create Excel</param>
    ''' ********************************************************************
    Public Sub CreateExcel(ByRef lObjDataSet As DataSet, Optional ByVal lsStartCell As String = "A1", Optional ByVal lbShowReport As Boolean = True, Optional ByVal lsReportPath As String = "")

        If Not IsDataPresent(lObjDataSet) Then
            Exit Sub
        End If

        If Not ExcelAvailable Then
            MsgBox("Excel Application is not installed !!!. Please install and try again", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim lObjMyExcel As Excel.Application
        Dim lObjMyBooks As Excel.Workbook
        Dim lObjMySheets As Excel.Worksheet
        Dim lObjExcleRange As Excel.Range

        Dim i As Integer    'Variable to loop Rows
        Dim j As Integer    'Variable to loop for Columns both start from index 1
        Dim k As Integer    'Variable to store the starting Row of Excel Grid Data
        Dim lStartIndex As Integer  'Variable to Access CurrentRow
        Dim lMergeColOffset As Integer 'Variable to store the Column offset of the merged heading in the row

        ' An unset ExcelBorder is 0, which is not a usable weight, so thin is used.
        If ExcelBorder = 0 Then
            xlBorder = Excel.XlBorderWeight.xlThin
        End If

        ' The start cell is always A1 whatever is passed, so lStartIndex becomes 1 and j becomes 1
        ' ('A' is 65, minus 64). The parsing below reads only one letter and one digit.
        lsStartCell = "A1"

        Dim lColCount As Integer    'Variable to count the Total Columns Count
        Dim lRowCount As Integer    'Variable to count the Total Row Count

        Dim lGroupArray As New ArrayList    'Used to create each distinct group's rows
        Dim lFilteredResults As New DataView


        'Retriving the start of Excel Row from the last char of the CellName (lsStartCell)
        lStartIndex = Microsoft.VisualBasic.Right(lsStartCell, 1)

        'Retriving the start of Excel Column from the CellName (lsStartCell) 
        'Converting asc to Integer 
        j = Me.ConvertToInteger(Microsoft.VisualBasic.Left(lsStartCell, 1))


        ' Each call starts a separate Excel process.
        lObjMyExcel = New Excel.Application

        ' SelectDistinct reads the tables through this field, so it must be set before grouping.
        pObjDataSet = lObjDataSet

        'Changing The no. Of Sheets from 3 to Dataset.Tables.Count
        lObjMyExcel.SheetsInNewWorkbook = lObjDataSet.Tables.Count

        ' SheetsInNewWorkbook was set just before, so this workbook opens with one sheet per
        ' table.
        lObjMyBooks = lObjMyExcel.Workbooks.Add

        Dim lbFindSummary As Boolean = lArrSummaryColumns Is Nothing

        'Adding Sheets to the WorkBook
        For p = 0 To lObjDataSet.Tables.Count - 1

            lObjMySheets = CType(lObjMyBooks.Sheets(p + 1), Excel.Worksheet)  'Acccessing each sheet of new worksheet

            k = GetStartRowIndex(lStartIndex, p)
            'Adding a Extra Row for Heading of Grid
            If HeadingTable = True Then

                'For 2 Row Heading
                'As a example a Column has name as Order.AccountNo. where
                'Order is the Heading for 3 Column name AManCode,AVRBU,Accountno 
                'And Accountno is the name of the Column 

                HeadingCount = Convert.ToInt32(lObjDataSet.Tables(p).Compute("Max(Position)", String.Empty))
                For d = 1 To HeadingCount
                    lMergeColOffset = 0

                    For q = 0 To lObjDataSet.Tables(p).Rows.Count - 1
                        If lObjDataSet.Tables(p).Rows(q).Item(0) = d Then

                            ' Captions on one level are laid side by side from MergeColStart.
                            ' Example: MergeColStart 2 with spans 3 and 2 fills B:D, then E:F.
                            lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(k + d, MergeColStart + lMergeColOffset), lObjMySheets.Cells(k + d, MergeColStart - 1 + lMergeColOffset + lObjDataSet.Tables(p).Rows(q).Item(2))) 'Accessing row and its starting column to its ending column
                            lObjExcleRange.Merge()
                            lObjExcleRange.Value2 = lObjDataSet.Tables(p).Rows(q).Item(1)
                            lMergeColOffset = lMergeColOffset + lObjDataSet.Tables(p).Rows(q).Item(2)
                            lObjExcleRange.Font.Bold = True
                            lObjExcleRange.HorizontalAlignment = -4108
                            lObjExcleRange.BorderAround(1, xlBorder, -4105)

                        End If

                    Next
                Next

                ' The next table is the data for this same sheet, and p is advanced so the For
                ' loop skips it afterwards.
                p = p + 1

            End If


            ' The header row comes after the heading rows. Example: k = 5 and HeadingCount = 2 put
            ' the headings on rows 6 and 7 and the header on row 8.
            k = (k + HeadingCount) + 1

            lRowCount = lObjDataSet.Tables(p).Rows.Count   'No of Rows for each sheet
            lColCount = lObjDataSet.Tables(p).Columns.Count 'No of Columns for each sheet

            lObjMySheets.Name = lObjDataSet.Tables(p).TableName.ToString
            CurrentRow = k

            lALSummaryColumns = New ArrayList
            lALAverageColumns = New ArrayList


            'In case of  Summary column were not given
            If lbFindSummary Then
                ' This fills the field itself, so it is cleared first and found again for each
                ' table.
                lArrSummaryColumns = Nothing
                FindSummaryCol(lObjDataSet.Tables(p), lColCount)
            End If

            If Not lArrGroupColumns Is Nothing Then 'If we have group, then we have to get the group values in a arraylist and keep summary positions in ahastable

                lGroupArray = SelectDistinct(p)
                lALGroupColumns = New ArrayList
                lALGroupColumns.AddRange(lArrGroupColumns)
                lHTGrandTotal = New Hashtable

                ' Every summary column starts as an empty string. DiplayExcel appends one " +
                ' SUM(...)" per group, and columns still empty are skipped at the grand total.
                If Not lArrSummaryColumns Is Nothing Then
                    For i = 0 To lArrSummaryColumns.Length - 1
                        lHTGrandTotal.Add(lArrSummaryColumns(i), "")
                    Next
                End If
            End If

            If (lArrSummaryColumns Is Nothing) = False Then
                If (lALSummaryColumns Is Nothing) = False Then
                    lALSummaryColumns.AddRange(lArrSummaryColumns)
                End If
            End If

            If (lArrAvgColumns Is Nothing) = False Then
                lALAverageColumns.AddRange(lArrAvgColumns)
            End If

            If lArrGroupColumns Is Nothing Then 'If no

                For i = 0 To lColCount - 1
                    lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells((k + 1), (j + i)), lObjMySheets.Cells((k + lRowCount), (j + i)))
                    ' Rows(0) is read only to fix the array type, but it requires the table to
                    ' have at least one row.
                    If lRowCount > 0 Then
                        lObjExcleRange.Value2 = CreateArray(lObjDataSet.Tables(p).Rows(0).Item(i), lObjDataSet.Tables(p), i)                  'Grid Data
                    End If

                    If UCase(lObjDataSet.Tables(p).Columns(i).DataType.ToString) = "SYSTEM.DATETIME" Then
                        lObjExcleRange.NumberFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
                    ElseIf UCase(lObjDataSet.Tables(p).Columns(i).DataType.ToString) = "SYSTEM.DECIMAL" Then
                        lObjExcleRange.NumberFormat = lsDecimalFormat
                    End If
                Next

                'The following code is to find out the Columns and their index for Extra Row for Summary and also calculated the Summary of that Columns

                If Not SummaryColumnIndexes Is Nothing Then
                    For b = 0 To lArrSummaryColumns.Length - 1

                        ' The total sits directly under the data. Example: j 1, column index 2, k
                        ' 6 and 10 rows give "=SUM(C7:C16)" on row 17.
                        lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(k + lRowCount + 1, (j + lArrSummaryColumns(b))), lObjMySheets.Cells(k + lRowCount + 1, (j + lArrSummaryColumns(b)))) 'Creating Summary Row
                        ' A COM error skips only this column's total.
                        Try
                            'Finding the Column Name from Column Index e.g C = Convert(Asc(C+64))
                            lObjExcleRange.Formula = "=SUM(" & ConvertToAlpha(j + lArrSummaryColumns(b)) & (k + 1) & ":" & ConvertToAlpha(j + lArrSummaryColumns(b)) & (k + lRowCount) & ")"
                            lObjExcleRange.Font.Bold = True
                            lObjMySheets.Cells(k + lRowCount + 1, j) = "Total" 'Writing Total in the Summary Column    
                        Catch Err As System.Runtime.InteropServices.COMException
                        End Try
                    Next 'End sum row
                End If

                'Added Border

                lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells((k + lRowCount + 1), j), lObjMySheets.Cells((k + lRowCount + 1), (j + lColCount - 1))) 'Formatting Boeder Grand TOtal
                Try
                    'Procduces Border
                    lObjExcleRange.BorderAround(1, xlBorder, -4105)
                Catch Err As System.Runtime.InteropServices.COMException
                End Try

                'Avg Row
                If Not lArrAvgColumns Is Nothing Then
                    'The following code is to find out the Columns and their index for Extra Row for Average and also calculated the Average of the Columns

                    For a = 0 To lArrAvgColumns.Length - 1

                        ' Averages go two rows below the last data row, leaving the total row and
                        ' one empty row between.
                        lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(k + lRowCount + 3, (j + lArrAvgColumns(a))), lObjMySheets.Cells(k + lRowCount + 3, (j + lArrAvgColumns(a)))) 'Creating Average Row

                        Try
                            lObjExcleRange.Formula = "=AVERAGE(" & ConvertToAlpha(j + lArrAvgColumns(a)) & (k + 1) & ":" & ConvertToAlpha(j + lArrAvgColumns(a)) & (k + lRowCount) & ")"

                            lObjExcleRange.Font.Bold = True
                            lObjMySheets.Cells(k + lRowCount + 3, j) = "AVG"
                        Catch Err As System.Runtime.InteropServices.COMException
                        End Try

                    Next

                    'for avg row
                    lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells((k + lRowCount + 3), j), lObjMySheets.Cells((k + lRowCount + 3), (j + lColCount - 1))) 'Formatting Border

                    Try
                        'Procduces Border

                        lObjExcleRange.BorderAround(1, xlBorder, -4105)
                    Catch Err As System.Runtime.InteropServices.COMException
                    End Try
                End If

                ' CurrentRow + 1 is now the last data row, k + lRowCount. The border and AutoFit
                ' ranges below end on it, so the total row is outside them.
                CurrentRow = CurrentRow + lRowCount - 1

            Else

                For l = 0 To lGroupArray.Count - 1
                    lFilteredResults = lObjDataSet.Tables(p).DefaultView
                    ' The table's DefaultView keeps the last group's filter after this loop.
                    lFilteredResults.RowFilter = lGroupArray(l)
                    DiplayExcel(lFilteredResults, lColCount, j, lObjMySheets)
                Next

                For Each lHTEntry As DictionaryEntry In lHTGrandTotal
                    If lHTEntry.Value <> "" Then
                        lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(CurrentRow + 1, j + lHTEntry.Key), lObjMySheets.Cells(CurrentRow + 1, j + lHTEntry.Key)) 'Formatting Boeder Grand TOtal
                        ' Dropping the first two characters removes the leading " +". Example: " +
                        ' SUM(D7:D10) + SUM(D13:D14)" becomes "=  SUM(D7:D10) + SUM(D13:D14)".
                        ' Average columns get the sum of their group averages this way, not an
                        ' overall average.
                        lObjExcleRange.Formula = "= " & Microsoft.VisualBasic.Right(lHTEntry.Value, Len(lHTEntry.Value) - 2)
                        lObjExcleRange.Font.Bold = True
                    End If
                Next

                lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells((CurrentRow + 1), j), lObjMySheets.Cells((CurrentRow + 1), (j + lColCount - 1))) 'Formatting Boeder Grand TOtal
                Try
                    lObjExcleRange.BorderAround(1, xlBorder, -4105)
                    lObjMySheets.Cells(CurrentRow + 1, j) = "Grand Total"
                Catch Err As System.Runtime.InteropServices.COMException
                End Try

            End If

            If Not IALBckgrndColorRows Is Nothing Then

                'Set the row colors in incremental order
                For t = 0 To IALBckgrndColorRows.Length - 1
                    ' Entries are offsets from the header row k, so 1 is the first data row.
                    lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells((k + IALBckgrndColorRows(t)), j), lObjMySheets.Cells((k + IALBckgrndColorRows(t)), j + lColCount - 1)) 'Formatting Boeder Grand TOtal

                    ' Color.Empty has alpha 0, so an unset ColorFormat leaves the fill alone but
                    ' the row is still made bold.
                    If SColor.A <> 0 Then
                        ' RGB builds the R + G*256 + B*65536 value that Interior.Color expects.
                        lObjExcleRange.Interior.Color = RGB(SColor.R, SColor.G, SColor.B)   'And then load the color
                    End If
                    lObjExcleRange.Font.Bold = True
                Next

            End If

            'Header formatting and creation

            Dim Output(1, lColCount) As String
            For i = 0 To lColCount - 1
                ' Only the text after the first "." is shown, e.g. "Order.AccountNo" becomes
                ' "AccountNo".
                If InStr(lObjDataSet.Tables(p).Columns(i).ColumnName.ToString, ".") > 0 Then
                    Output(0, i) = Mid(lObjDataSet.Tables(p).Columns(i).ColumnName.ToString, InStr(lObjDataSet.Tables(p).Columns(i).ColumnName.ToString, ".") + 1)
                Else
                    Output(0, i) = lObjDataSet.Tables(p).Columns(i).ColumnName.ToString
                End If
            Next


            Dim MergeColSt As Integer = 0
            Dim HeaderColStart As Integer = 0

            'This code begins creates merge columns excel heading.

            MergeColSt = 0
            ' Captured before the loop moves ColumnHeadingStart. It marks the first header
            ' shortened below.
            HeaderColStart = ColumnHeadingStart

            If MergeColCnt > 0 Then
                MergeColSt = MergeColStart
                For i = 0 To lColCount - 1

                    ' Each group spans MergeColCnt columns on the row above the header, with the
                    ' end column capped at lColCount + 1.
                    lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells((k - 1), MergeColSt), lObjMySheets.Cells((k - 1), IIf(MergeColSt + (MergeColCnt - 1) > (lColCount + 1), (lColCount + 1), MergeColSt + (MergeColCnt - 1))))
                    lObjExcleRange.Merge()

                    ' Only the first non-zero setting applies. With "ACCOUNT_NAME":
                    ' WordCntRemovedFromLeft 8 gives "NAME", WordCntRemovedFromRight 5 gives
                    ' "ACCOUNT", WordStartFromLeft 7 gives "ACCOUNT" and WordStartFromRight 4
                    ' gives "NAME".
                    If WordCntRemovedFromLeft > 0 Then
                        lObjExcleRange.Value2 = Mid(Output(0, ColumnHeadingStart), WordCntRemovedFromLeft + 1, Len(Output(0, ColumnHeadingStart))).ToUpper

                    ElseIf WordCntRemovedFromRight > 0 Then
                        lObjExcleRange.Value2 = Mid(Output(0, ColumnHeadingStart), 1, Len(Output(0, ColumnHeadingStart)) - WordCntRemovedFromRight).ToUpper
                    ElseIf WordStartFromLeft > 0 Then
                        lObjExcleRange.Value2 = Mid(Output(0, ColumnHeadingStart), 1, WordStartFromLeft).ToUpper
                    ElseIf WordStartFromRight > 0 Then
                        lObjExcleRange.Value2 = Mid(Output(0, ColumnHeadingStart), Len(Output(0, ColumnHeadingStart)) - WordStartFromRight + 1, Len(Output(0, ColumnHeadingStart))).ToUpper
                    Else
                        lObjExcleRange.Value2 = Output(0, ColumnHeadingStart)
                    End If

                    MergeColSt = MergeColSt + (MergeColCnt - 1) + 1
                    ' ColumnHeadingStart is a public field; it is restored from HeaderColStart
                    ' after the loop.
                    ColumnHeadingStart = ColumnHeadingStart + (MergeColCnt)
                    lObjExcleRange.Font.Bold = True
                    lObjExcleRange.HorizontalAlignment = -4108
                    lObjExcleRange.BorderAround(1, xlBorder, -4105)
                    ' Stops once the next group would start past the last table column.
                    If MergeColSt > lColCount Then
                        Exit For
                    End If
                Next
                ColumnHeadingStart = HeaderColStart
            End If

            Try
                HeaderColStart = HeaderColStart - 1
                If MergeColCnt > 0 Or HeadingTable = True Then


                    ' Each header is cut by the same setting as the merged caption but from the
                    ' other side. Any exception ends the loop and leaves the remaining headers as
                    ' full names.
                    For i = HeaderColStart To lColCount - 1
                        If WordCntRemovedFromLeft > 0 Then
                            Output(0, i) = Mid(Output(0, i), 1, WordCntRemovedFromLeft).ToUpper

                        ElseIf WordCntRemovedFromRight > 0 Then
                            Output(0, i) = Mid(Output(0, i), Len(Output(0, i)) - WordCntRemovedFromRight + 1, Len(Output(0, i))).ToUpper
                        ElseIf WordStartFromLeft > 0 Then
                            Output(0, i) = Mid(Output(0, i), WordStartFromLeft + 1, Len(Output(0, i))).ToUpper
                        ElseIf WordStartFromRight > 0 Then
                            Output(0, i) = Mid(Output(0, i), 1, WordStartFromRight).ToUpper
                        End If
                    Next
                End If
            Catch

            End Try

            ' Output is 2 x (lColCount + 1). Only its first row lands in this one-row range.
            lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(k, j), lObjMySheets.Cells(k, j + lColCount - 1))
            Try
                lObjExcleRange.Value2 = Output
                lObjExcleRange.BorderAround(1, xlBorder, -4105)
                lObjExcleRange.Font.Bold = True
            Catch Err As System.Runtime.InteropServices.COMException

            End Try
            lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(k, j), lObjMySheets.Cells(k, j + lColCount - 1))
            Try
                lObjExcleRange.BorderAround(1, xlBorder, -4105)

            Catch Err As System.Runtime.InteropServices.COMException
            End Try

            lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(k + 1, j), lObjMySheets.Cells(CurrentRow + 1, j + lColCount - 1))
            Try  'Procduces Border for entire table
                lObjExcleRange.Borders.Weight = 1
                lObjExcleRange.BorderAround(1, xlBorder, -4105)
                lObjExcleRange.EntireColumn.AutoFit()
            Catch Err As System.Runtime.InteropServices.COMException
            End Try

            If Not lArrCompanyAdd Is Nothing Then
                For s = 0 To lArrCompanyAdd.Length - 1
                    lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(lStartIndex + s, j), lObjMySheets.Cells(lStartIndex + s, j + lColCount - 1))
                    lObjExcleRange.Columns.Merge()
                    lObjExcleRange.Value2 = lArrCompanyAdd(s)

                    If AlignCenter = True Then
                        lObjExcleRange.HorizontalAlignment = -4108
                    End If
                Next
                lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(lStartIndex, j), lObjMySheets.Cells(lStartIndex + lArrCompanyAdd.Length - 1, j + lColCount - 1))
                Try
                    lObjExcleRange.Font.Bold = True
                    lObjExcleRange.BorderAround(1, xlBorder, -4105)

                Catch Err As System.Runtime.InteropServices.COMException

                End Try
            End If

            'ReportHeading
            Dim wHeight As Integer
            Dim wWidth As Integer
            Dim rHeight As Integer
            Dim rInt As Integer = 15
            Dim lAddLen As Integer = 0
            If Not lArrCompanyAdd Is Nothing Then lAddLen = lArrCompanyAdd.Length


            If Not lReportTitle Is Nothing Then
                ' Title and description rows are placed below the company address lines, if any.
                lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(lStartIndex + lAddLen, j), lObjMySheets.Cells(lStartIndex + lAddLen, j + lColCount - 1))
                lObjExcleRange.Columns.Merge()
                lObjExcleRange.BorderAround(1, xlBorder, -4105)
                lObjExcleRange.Font.Bold = True
                lObjExcleRange.WrapText = True
                lObjExcleRange.HorizontalAlignment = -4108

                ' Titles, descriptions and sheet names are indexed by table position p, so each
                ' array needs an entry for every data table index.
                lObjExcleRange.Value2 = lReportTitle(p)

                ' Example: a 40-character title in a 300 pt wide range gives 3600 / 300 = 12,
                ' which is raised to the 14 pt minimum.
                wHeight = (lReportTitle(p).ToString.Length * 90)
                wWidth = lObjExcleRange.Columns.Width

                rHeight = CInt(wHeight / wWidth)
                lObjExcleRange.EntireColumn.AutoFit()
                lObjExcleRange.RowHeight = IIf(rHeight < 14, 14, rHeight)
            End If

            wHeight = 0
            wWidth = 0
            rHeight = 0
            rInt = 15
            If Not lReportDesc Is Nothing Then
                lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(lStartIndex + lAddLen + IIf(lReportTitle Is Nothing, 0, 1), j), lObjMySheets.Cells(lStartIndex + lAddLen + IIf(lReportTitle Is Nothing, 0, 1), j + lColCount - 1))
                lObjExcleRange.BorderAround(1, xlBorder, -4105)
                lObjExcleRange.Font.Bold = True

                If AlignCenter = True Then
                    lObjExcleRange.HorizontalAlignment = -4108
                End If

                lObjExcleRange.WrapText = True
                ' Rows are autofitted before the merge because Excel does not autofit merged
                ' cells.
                lObjExcleRange.EntireRow.AutoFit()
                lObjExcleRange.Columns.Merge()

                lObjExcleRange.Value2 = lReportDesc(p)

                wHeight = (lReportDesc(p).ToString.Length * 90)
                wWidth = lObjExcleRange.Columns.Width

                rHeight = CInt(wHeight / wWidth)
                lObjExcleRange.EntireColumn.AutoFit()
                lObjExcleRange.RowHeight = IIf(rHeight < rInt, rInt, rHeight)


                Dim strHeight As Integer = 0
                ' Split always returns at least one element, so the row keeps this height of 15 pt
                ' per line (3 lines give 45) rather than the width-based one.
                strHeight = lReportDesc(p).ToString.Split(vbLf).Length()
                If strHeight > 0 Then
                    lObjExcleRange.RowHeight = IIf(strHeight * rInt < rInt, rInt, strHeight * rInt)
                End If

            End If

            If Not lWorkSheetName Is Nothing Then

                ' Replaces the table name set earlier. Names must be unique in the workbook and
                ' valid for Excel.
                lObjMySheets.Name = lWorkSheetName(p)
            End If

            lObjExcleRange = lObjMySheets.Range(lObjMySheets.Cells(k, j), lObjMySheets.Cells(CurrentRow + 1, j + lColCount - 1))
            Try  'Procduces Border for entire table

                lObjExcleRange.EntireColumn.AutoFit()
            Catch Err As System.Runtime.InteropServices.COMException

            End Try

        Next

        If lbFindSummary Then
            lArrSummaryColumns = Nothing
        End If

        If lbShowReport = True Then
            ' Excel stays open and is left to the user.
            lObjMyExcel.Visible = True
        Else
            Dim sName As String = ""
            Dim filedlg As SaveFileDialog
            ' An empty path asks the user; cancelling ends the call without saving.
            If lsReportPath.Equals(String.Empty) Then

                filedlg = New SaveFileDialog
                filedlg.AddExtension = True
                filedlg.Filter = "Excel Workbooks (*.xls) | *.xls"
                filedlg.OverwritePrompt = True
                filedlg.Title = "Save Excel Formatted Report"

                If sName = "" Then
                    If filedlg.ShowDialog() <> DialogResult.OK Then
                        lObjMyBooks.Close(False)
                        lObjMyExcel.Quit()
                        Exit Sub
                    End If
                    sName = filedlg.FileName
                End If
            Else
                sName = lsReportPath
            End If

            lObjMyBooks.SaveAs(sName, False)
            lObjMyBooks.Close()
            ' Quits the hidden instance once the file is written.
            lObjMyExcel.Application.Quit()
        End If

        lObjMyBooks = Nothing
        lObjMyExcel = Nothing
    End Sub

    ''' ********************************************************************
    ''' <summary>
    ''' This method shows the toolbar of the Excel
    ''' Sets the DisplayExcel4Menus property, and we get the Excel Older 2003 Version Menus,
    ''' DisplayFullScreen -- given  Excel 2007 Enhanced Menus in Full screen size it is bigger Ribbon.
    ''' </summary> 
    ''' ********************************************************************
    Private Sub HideToolbar(ByVal lobjEx As Excel.Application, ByVal flag As Boolean)
        ' The first failing setting ends the block, and earlier settings stay applied.
        Try
            If lobjEx.Version < 12 Then '2007 version

                lobjEx.DisplayExcel4Menus = False
                lobjEx.DisplayFormulaBar = False
                lobjEx.DisplayStatusBar = False
                lobjEx.CommandBars("Formatting").Visible = False
                lobjEx.CommandBars("Standard").Visible = False
                lobjEx.CommandBars("Drawing").Visible = False
                lobjEx.CommandBars("Reviewing").Visible = False
            Else
                lobjEx.DisplayFullScreen = True  ' Required for 2007 toolbar
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' ********************************************************************
    ''' <summary>
    ''' This method is to find out the Columns for Summation
    ''' </summary>
    '''     <param name="lobjDT">DataTable that has Columns</param>
    '''     <param name="ColumnCount">No of Column the Table has</param>
    ''' <remarks>
    ''' <example>
    '''     In case the lArrSummaryColumns() was not give
    ''' when user does not give Columns for Summation, we have to find out automatically the columns of the table that has decimal value foe Summation 
    ''' Columns that were Decimal they were combined with lArrSummaryColumns()
    ''' </example>
    ''' </remarks>
    ''' ********************************************************************
    Private Sub FindSummaryCol(ByVal lobjDT As DataTable, ByVal ColumnCount As Integer)


        Dim tempint As Integer = 0
        Dim ColCnt As Integer = 0

        For ColCnt = 0 To ColumnCount - 1
            ' Only Decimal and Int32 columns are summed; Double or Int64 columns are not.
            If UCase(lobjDT.Columns(ColCnt).DataType.ToString) = "SYSTEM.DECIMAL" Or UCase(lobjDT.Columns(ColCnt).DataType.ToString) = "SYSTEM.INT32" Then
                If ChkSkipSumCol(ColCnt) = False Then
                    ' Grows the array by one per matching column. It is only called while the
                    ' field is Nothing, so it starts at index 0.
                    ReDim Preserve lArrSummaryColumns(tempint)
                    lArrSummaryColumns(tempint) = ColCnt
                    tempint = tempint + 1
                End If
            End If
        Next
    End Sub


    Public Function ChkSkipSumCol(ByVal col As Integer) As Boolean
        ' True when the column is in SummarySkipColumnIndexes. With no skip list nothing is
        ' skipped.
        ChkSkipSumCol = False
        If Not SummarySkipColumnIndexes Is Nothing Then
            For i = 0 To lArrSummarySkipColumns.Length - 1
                If lArrSummarySkipColumns(i) = col Then
                    ChkSkipSumCol = True
                End If
            Next
        End If
    End Function
    ''' ********************************************************************
    ''' <summary>
    ''' This method is to convert DataView to DataTable
    ''' </summary>
    '''     <param name="lObjDataView">DataView to Convert</param>
    '''     <param name="COLUMNCOUNT">No of column of the DataView</param>
    '''     <param name="STARTCOLUMNINDEX">From which index Excel has to be created</param>
    '''     <param name="lObjWorkSheet">Object of WorkSheet</param>
    ''' ********************************************************************
    Private Sub DiplayExcel(ByRef lObjDataView As DataView, ByVal COLUMNCOUNT As Integer, ByVal STARTCOLUMNINDEX As Integer, ByRef lObjWorkSheet As Excel.Worksheet)
        Dim lRowOrSumIndex As Integer

        Dim lsFunStr As String


        Dim LRANGE As Excel.Range
        Dim LSUMRANGE As Excel.Range
        ' A copy of the filtered rows in view order, so row 0 is the group's first row.
        Dim lobjDT As DataTable = lObjDataView.ToTable
        Dim RowCount As Integer = lobjDT.Rows.Count


        For i = 0 To COLUMNCOUNT - 1

            LRANGE = lObjWorkSheet.Range(lObjWorkSheet.Cells(CurrentRow + 1, STARTCOLUMNINDEX + i), lObjWorkSheet.Cells((CurrentRow + RowCount), STARTCOLUMNINDEX + i))

            ' Group columns are merged over the group's rows, so each key shows once.
            If lALGroupColumns.Contains(i) Then
                LRANGE.Merge()
                LRANGE.VerticalAlignment = -4160
            End If

            LRANGE.Value2 = CreateArray(lobjDT.Rows(0).Item(i), lobjDT, i)

            If UCase(lobjDT.Columns(i).DataType.ToString) = "SYSTEM.DATETIME" Then
                ' Grouped sheets use a fixed day-first format, while ungrouped sheets use the
                ' current culture's short date.
                LRANGE.NumberFormat = "dd/MM/yyyy"
            ElseIf UCase(lobjDT.Columns(i).DataType.ToString) = "SYSTEM.DECIMAL" Then
                LRANGE.NumberFormat = lsDecimalFormat
            End If

            lRowOrSumIndex = CurrentRow + RowCount + 1

            If lALSummaryColumns.Contains(i) Then

                'Only run in case we want to use column summary

                LSUMRANGE = lObjWorkSheet.Range(lObjWorkSheet.Cells(lRowOrSumIndex, STARTCOLUMNINDEX + i), lObjWorkSheet.Cells(lRowOrSumIndex, STARTCOLUMNINDEX + i))

                Try

                    LSUMRANGE.Borders.Weight = xlBorder

                    LSUMRANGE.BorderAround(Excel.XlLineStyle.xlDouble, xlBorder, -4105)

                    lsFunStr = "=SUM(" & Me.ConvertToAlpha(STARTCOLUMNINDEX + i) & (CurrentRow + 1) & ":" & Me.ConvertToAlpha(STARTCOLUMNINDEX + i) & (CurrentRow + RowCount) & ")"

                    LSUMRANGE.Formula = lsFunStr

                    ' Drops the leading "=" so the text can be joined into the grand total
                    ' formula.
                    lHTGrandTotal(i) = lHTGrandTotal(i) & " + " & Microsoft.VisualBasic.Right(lsFunStr, Len(lsFunStr) - 1)

                    LSUMRANGE.Font.Bold = True



                Catch Err As System.Runtime.InteropServices.COMException

                End Try

            ElseIf lALAverageColumns.Contains(i) Then


                'Only run in case we want to use column average
                'Returns the average or mean of its arguments.

                LSUMRANGE = lObjWorkSheet.Range(lObjWorkSheet.Cells(lRowOrSumIndex, STARTCOLUMNINDEX + i), lObjWorkSheet.Cells(lRowOrSumIndex, STARTCOLUMNINDEX + i))

                Try

                    LSUMRANGE.Borders.Weight = xlBorder

                    LSUMRANGE.BorderAround(Excel.XlLineStyle.xlDouble, xlBorder, -4105)

                    ' This divides by the group's row count, so blank cells count as zero, unlike
                    ' AVERAGE. Example: 4 rows give "=((SUM(D7:D10))/4)".
                    lsFunStr = "=((SUM(" & Me.ConvertToAlpha(STARTCOLUMNINDEX + i) & CurrentRow + 1 & ":" & Me.ConvertToAlpha(STARTCOLUMNINDEX + i) & (CurrentRow + RowCount) & "))/" & RowCount & ")"

                    LSUMRANGE.Formula = lsFunStr

                    lHTGrandTotal(i) = lHTGrandTotal(i) & " + " & Microsoft.VisualBasic.Right(lsFunStr, Microsoft.VisualBasic.Len(lsFunStr) - 1)

                    LSUMRANGE.Font.Bold = True


                Catch Err As System.Runtime.InteropServices.COMException


                End Try


            End If

        Next


        ' Example: CurrentRow 6 and 4 rows put data on 7-10 and the subtotal on 11. CurrentRow
        ' becomes 12, leaving row 12 empty, and the next group starts on 13.
        CurrentRow = CurrentRow + RowCount + 2

    End Sub
    ''' ********************************************************************
    ''' <summary>
    ''' This method Start to Index for Rows in Excel
    ''' </summary>
    '''     <param name="startMain">1st Row Pos when report starts from 'A1'</param>
    '''     <param name="liTableCnt">Index of Table (0 for 1st Table)</param>
    ''' <remarks>
    '''     When its 2nd Table onward, the Title/Desc gets repeated & shouldn't
    ''' considered for calculating Starting Row
    ''' </remarks>
    ''' ********************************************************************
    Private Function GetStartRowIndex(ByVal startMain As Integer, Optional ByVal liTableCnt As Integer = 0) As Integer
        ' Returns the row just above the column header, counting address lines, title, description
        ' and the merged heading row. Example: 3 address lines, title, description and MergeColCnt
        ' > 0 give 3 + 0 + 1 + 1 + 1 = 6. The header then sits on row 7 and the merged heading on
        ' row 6.
        Dim liStartRowIndex As Integer = startMain 'Initialising with Startrow 
        'Check of Comp Addr, Title & Desc exists in case of multiple tables & Title/Desc repeats
        'Generating the Start location where the Detail Grid will start
        If Not lArrCompanyAdd Is Nothing Then
            liStartRowIndex = lArrCompanyAdd.Length + (startMain - 1)
        End If

        If Not lReportTitle Is Nothing Then
            liStartRowIndex = liStartRowIndex + 1
        End If
        If Not lReportDesc Is Nothing Then
            liStartRowIndex = liStartRowIndex + 1
        End If

        If MergeColCnt > 0 Then
            liStartRowIndex = liStartRowIndex + 1
        End If

        ' With nothing above the grid the count stays at startMain = 1. It is turned into 0 so the
        ' caller's +1 puts the header on row 1.
        If Not liStartRowIndex = 0 Then
            If liStartRowIndex = 1 Then
                liStartRowIndex = 0
            End If
        End If


        Return liStartRowIndex
    End Function

    '************************************************************************
    ''' <summary>
    ''' This method is used to populate an Array of input DataTable's Column.
    ''' </summary>
    '''     <param name="CusDataSample">DataType to be populated</param>
    '''     <param name="lObjDataTable">DataTable whose column is to be converted in Array</param>
    '''     <param name="liColumnIndex">Column index to be converted in Array</param>
    ''' <returns>String array to be transfered to excel</returns>
    Private Function CreateArray(Of CusDataType)(ByVal CusDataSample As CusDataType, ByRef lObjDataTable As DataTable, ByVal liColumnIndex As Integer) As CusDataType(,)
        ' VB bounds are upper bounds, so this is (rows + 1) x 2. Excel fills only the n x 1 target
        ' range from its top-left part.
        Dim loArray(lObjDataTable.Rows.Count, 1) As CusDataType
        Dim liRowIndex As Integer = 0
        For Each loTableRow As DataRow In lObjDataTable.Rows

            ' CusDataType is inferred from the sample's static type, which is Object at both call
            ' sites. So every value, including DBNull, passes this check.
            If TypeOf loTableRow(liColumnIndex) Is CusDataType Then
                loArray(liRowIndex, 0) = CType(loTableRow(liColumnIndex), CusDataType)
            End If

            liRowIndex = liRowIndex + 1
        Next

        Return loArray
    End Function

    Private Function ConvertToInteger(ByVal lcAlpha As Char) As Integer
        ' Example: 'A' (65) gives 1. Only a single uppercase letter maps to a column.
        Return Asc(lcAlpha) - 64
    End Function

    Private Function ConvertToAlpha(ByVal liInt As Integer) As String
        Dim lcdouble As Object
        Dim lcReturnCol As String

        If Len(liInt) > 16 Or liInt Like "*[!0-9]*" Then
            lcReturnCol = "###"
        Else
            liInt = CDec(liInt)
            Do While liInt > 0
                ' Base-26 letters with no zero digit. Example: 28 gives 'B' (64 + 2) and then 'A',
                ' so "AB". An exact multiple of 26 yields 64, which becomes 'Z' with a borrow from
                ' the next digit, so 52 gives "AZ". Zero gives no letters, and a negative number
                ' gives "###".
                lcdouble = CDec(64 + liInt - 26 * (Int(liInt / 26)))
                If lcdouble = 64 Then lcdouble = 90
                lcReturnCol = Chr(CInt(lcdouble)) & lcReturnCol
                liInt = Int(liInt / 26)
                If lcdouble = 90 Then liInt = liInt - 1
            Loop
        End If
        Return lcReturnCol

    End Function

    Private Function SelectDistinct(ByVal liTableIndex As Integer) As ArrayList
        Dim lsWhereColumn As String
        Dim lalGroupArray As New ArrayList

        For Each loTableRow As DataRow In pObjDataSet.Tables(liTableIndex).Rows

            lsWhereColumn = ""
            For cColumnCount = 0 To lArrGroupColumns.Length - 1
                ' Builds one RowFilter expression per distinct key, e.g. "REGION = 'North' and
                ' CITY = 'O''Brien'", with quotes doubled. Column names are used without brackets,
                ' so they must be valid bare in a filter.
                lsWhereColumn = lsWhereColumn & " and " & pObjDataSet.Tables(liTableIndex).Columns(lArrGroupColumns(cColumnCount)).ColumnName & " = '" & Replace(loTableRow(lArrGroupColumns(cColumnCount)) & "", "'", "''") & "'"
            Next
            ' Removes the leading " and " (5 characters).
            lsWhereColumn = Microsoft.VisualBasic.Right(lsWhereColumn, Len(lsWhereColumn) - 5)

            ' Groups keep the order in which their first row appears.
            If lalGroupArray.Contains(lsWhereColumn) = False Then
                lalGroupArray.Add(lsWhereColumn)
            End If

        Next

        Return lalGroupArray

    End Function

End Class
