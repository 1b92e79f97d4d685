' Manages a grid of automatic square-off timings, where each row holds an exchange, a product, its
' product id, a category type and an HH:mm time. For an exchange, dictproduct holds a
' comma-separated list of name:id pairs. Whenever the Exchange cell is edited, the AfterEdit
' handler calls fillproducts, which turns that list into the row's drop-down choices; the handler
' also keeps Productid matched to the chosen Product and checks each typed time against
' timevalidator. validate and chkduplicates each stop at the first bad row, show a message, move
' the grid cursor there and return False; they return True only when every scanned row passes.
' Both scan rows 1 through Rows - 2, and every column is found by name through
' ColumnCollection.IndexOf, so the names Exchange, Product, Productid, Categorytype and time must
' stay as they are.
Imports C1.Win.C1FlexGrid
Imports System.Text.RegularExpressions

Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Product, Productid and Categorytype drop-down lists for one row from the exchange
    ''' in cell (row, col). Any exception is caught and ignored, and the lists already set are left
    ''' in place. Examples are an exchange that is not a key of dictproduct, or a pair with no
    ''' colon.
    ''' </summary>
    Private Sub fillproducts(ByVal row As Integer, ByVal col As Integer)
        Try


            ' These two fields are class-level and are built by appending, so they are emptied
            ' first; position n in one list always pairs with position n in the other.
            strproductname = ""
            productid = ""
            Dim cmt As String = ""
            Dim Exchage As String = cgdAutoSquareofftimings.GetData(row, col).ToString()
            Dim str As String = dictproduct(Exchage)
            ' Example: a dictionary value of "A:1,B:2" gives strproductname "A|B" and productid
            ' "1|2", the pipe-separated form that ComboList takes.
            Dim strs() As String = str.Split(",")
            Dim tempstr() As String
            For Each s As String In strs
                tempstr = s.Split(":")

                strproductname = strproductname + tempstr(0) + "|"
                productid = productid + tempstr(1) + "|"

            Next
            ' Each pass appends a trailing pipe, so the last character is removed; "A|B|" becomes
            ' "A|B".
            strproductname = strproductname.Remove(strproductname.Length - 1)
            productid = productid.Remove(productid.Length - 1)

            ' ComboList is set on the whole column and on this row's cells, so a row keeps the
            ' Product, Productid and Categorytype lists of its own exchange when another row changes exchange.
            Dim col1 As C1.Win.C1FlexGrid.Column = cgdAutoSquareofftimings.ColumnCollection(cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product"))
            col1.ComboList = strproductname
            cgdAutoSquareofftimings.GetCellRange(row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")).StyleNew.ComboList = strproductname

            Dim col2 As C1.Win.C1FlexGrid.Column = cgdAutoSquareofftimings.ColumnCollection(cgdAutoSquareofftimings.ColumnCollection.IndexOf("Productid"))
            col2.ComboList = productid
            cgdAutoSquareofftimings.GetCellRange(row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Productid")).StyleNew.ComboList = productid


            Dim column As C1.Win.C1FlexGrid.Column = cgdAutoSquareofftimings.ColumnCollection(cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype"))
            ' A commodity exchange gets every entry of commoditygroups as a choice, and the cell
            ' defaults to the first group. commoditygroups therefore needs at least one entry, or
            ' the index throws and the catch ends the method.
            If Exchage = "MCX" Or Exchage = "NCDEX" Or Exchage = "NMCE" Then
                For Each s1 As String In commoditygroups
                    cmt = cmt + s1 + "|"
                Next
                cmt = cmt.Remove(cmt.Length - 1)
                cgdAutoSquareofftimings.SetData(row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype"), commoditygroups(0))
            ElseIf Exchage <> "" Then
                cmt = "NORMAL"
                cgdAutoSquareofftimings.SetData(row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype"), cmt)

            End If
            column.ComboList = cmt
            cgdAutoSquareofftimings.GetCellRange(row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype")).StyleNew.ComboList = cmt
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Reacts to edits in three columns; the column tests are independent, so only the block for
    ''' the edited column runs.
    ''' </summary>
    Private Sub cgdAutoSquareofftimings_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cgdAutoSquareofftimings.AfterEdit
        If cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange") = e.Col Then


            ' The dependent cells are cleared before the lists are rebuilt, so a product chosen
            ' under the previous exchange cannot stay beside the new one.
            If Not cgdAutoSquareofftimings.GetData(e.Row, e.Col) = Nothing Then
                cgdAutoSquareofftimings.SetData(e.Row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product"), "")
                cgdAutoSquareofftimings.SetData(e.Row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Productid"), "")
                cgdAutoSquareofftimings.SetData(e.Row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype"), "")
                fillproducts(e.Row, e.Col)
            End If
        End If
        If cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product") = e.Col Then

            If Not cgdAutoSquareofftimings.GetData(e.Row, e.Col) = Nothing Then
                ' Finds the row's exchange in dictproduct and writes the id paired with the chosen
                ' product name. The loop does not stop at a match, so if a name appears twice, the
                ' id from the last pair wins.
                For Each s As String In dictproduct.Keys
                    If s = cgdAutoSquareofftimings.GetData(e.Row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")).ToString Then
                        Dim str As String = dictproduct(s)
                        Dim strs() As String = str.Split(",")
                        Dim tempstr() As String
                        For Each s1 As String In strs
                            tempstr = s1.Split(":")
                            If tempstr(0) = cgdAutoSquareofftimings.GetData(e.Row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")).ToString Then
                                cgdAutoSquareofftimings.SetData(e.Row, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Productid"), tempstr(1))

                            End If
                        Next

                    End If
                Next
            End If
        End If
        If cgdAutoSquareofftimings.ColumnCollection.IndexOf("time") = e.Col Then


            If Not cgdAutoSquareofftimings.GetData(e.Row, e.Col) = Nothing Then
                ' A bad time is only reported: the value stays in the cell and the cursor returns
                ' to it. validate repeats this check before the grid is accepted.
                If timevalidator.IsMatch(cgdAutoSquareofftimings.GetData(e.Row, e.Col)) = False Then
                    MsgBox("Please enter a valid time, format is [HH:mm,24 Hours]", MsgBoxStyle.Information, gsTitle)
                    cgdAutoSquareofftimings.Row = e.Row
                    cgdAutoSquareofftimings.Col = e.Col
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rows whose Exchange is null or empty are skipped entirely. For every other row the checks
    ''' run in this order: Product, Categorytype, time present, time pattern, hour, minute. The
    ''' first failure decides the message and which cell gets the cursor.
    ''' </summary>
    Private Function validate() As Boolean
        For i As Integer = 1 To cgdAutoSquareofftimings.Rows - 2
            If Not cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) = Nothing Then

                If cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) <> "" Then
                    If cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")) = Nothing Then
                        MsgBox("Please fill all the details", MsgBoxStyle.Information, gsTitle)
                        cgdAutoSquareofftimings.Row = i
                        cgdAutoSquareofftimings.Col = cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")

                        Return False
                    End If
                    If cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")) = "" Then
                        MsgBox("Please fill all the details", MsgBoxStyle.Information, gsTitle)
                        cgdAutoSquareofftimings.Row = i
                        cgdAutoSquareofftimings.Col = cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")

                        Return False
                    End If
                    If cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype")) = Nothing Then
                        MsgBox("Please fill all the details", MsgBoxStyle.Information, gsTitle)
                        cgdAutoSquareofftimings.Row = i
                        cgdAutoSquareofftimings.Col = cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype")

                        Return False
                    End If
                    If cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype")) = "" Then
                        MsgBox("Please fill all the details", MsgBoxStyle.Information, gsTitle)
                        cgdAutoSquareofftimings.Row = i
                        cgdAutoSquareofftimings.Col = cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype")

                        Return False
                    End If
                    ' The time messages name the row's exchange and product, so the user can find
                    ' the failing row even though the check order puts time last.
                    If cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("time")) = Nothing Then
                        MsgBox("Please enter a valid time for " + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) + "," + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")) + " ,format is [HH:mm,24 Hours]", MsgBoxStyle.Information, gsTitle)
                        cgdAutoSquareofftimings.Row = i
                        cgdAutoSquareofftimings.Col = cgdAutoSquareofftimings.ColumnCollection.IndexOf("time")

                        Return False
                    End If
                    If cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("time")) = "" Then
                        MsgBox("Please enter a valid time for " + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) + "," + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")) + " ,format is [HH:mm,24 Hours]", MsgBoxStyle.Information, gsTitle)
                        cgdAutoSquareofftimings.Row = i
                        cgdAutoSquareofftimings.Col = cgdAutoSquareofftimings.ColumnCollection.IndexOf("time")

                        Return False
                    End If
                    If timevalidator.IsMatch(cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("time"))) = False Then
                        MsgBox("Please enter a valid time for " + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) + "," + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")) + " ,format is [HH:mm,24 Hours]", MsgBoxStyle.Information, gsTitle)
                        cgdAutoSquareofftimings.Row = i
                        cgdAutoSquareofftimings.Col = cgdAutoSquareofftimings.ColumnCollection.IndexOf("time")
                        Return False
                    Else
                        ' The pattern has already matched, so the text splits at the colon into
                        ' hour and minute. A value such as "23:75" that reaches this point splits
                        ' into 23 and 75 and fails the minute check. The hour check rejects only
                        ' numbers above 24, so an hour of 24 passes.
                        Dim tempstr() As String = (cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("time"))).ToString().Split(":")
                        If Integer.Parse(tempstr(0)) > 24 Then
                            MsgBox("Please enter a valid time for " + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) + "," + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")) + " ,format is [HH:mm,24 Hours]", MsgBoxStyle.Information, gsTitle)
                            cgdAutoSquareofftimings.Row = i
                            cgdAutoSquareofftimings.Col = cgdAutoSquareofftimings.ColumnCollection.IndexOf("time")
                            Return False
                        End If
                        If Integer.Parse(tempstr(1)) > 59 Then
                            MsgBox("Please enter a valid time for " + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) + "," + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")) + " ,format is [HH:mm,24 Hours]", MsgBoxStyle.Information, gsTitle)
                            cgdAutoSquareofftimings.Row = i
                            cgdAutoSquareofftimings.Col = cgdAutoSquareofftimings.ColumnCollection.IndexOf("time")
                            Return False
                        End If
                    End If

                End If
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Treats two scanned rows as duplicates when they share the same Exchange, Product and
    ''' Categorytype, joined with commas into one key. The time is not part of the key, so two rows
    ''' for the same product and category with different times still clash. The first repeat shows
    ''' its key, selects the later row and returns False.
    ''' </summary>
    Private Function chkduplicates() As Boolean
        Dim dict As New Dictionary(Of String, String)
        For i As Integer = 1 To cgdAutoSquareofftimings.Rows - 2

            Dim str As String = cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")) + "," + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Product")) + "," + cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Categorytype"))
            If dict.ContainsKey(str) = True Then
                MsgBox("Duplicate entry for " + str, MsgBoxStyle.Information, gsTitle)
                cgdAutoSquareofftimings.Row = i
                Return False
            End If
            ' Only the key is used for detection; the exchange stored as the value is never read
            ' back in this code.
            dict.Add(str, cgdAutoSquareofftimings.GetData(i, cgdAutoSquareofftimings.ColumnCollection.IndexOf("Exchange")))

        Next

        Return True
    End Function

End Class
