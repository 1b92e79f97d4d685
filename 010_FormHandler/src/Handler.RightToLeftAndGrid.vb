' Localizes Windows Forms at run time. RightToLeftForm sets the form's right-to-left mode from the
' culture's language tag, then walks its controls. GetContainerControls recurses through container
' types and GetSubControls handles each level's direct children, taking Text from the Lang lookup
' keyed by AccessibleName when one exists. Stack and iTop hold the controls visited during the
' walk. Grid cleanup, pre-save trimming, column-caption translation and single-key translation sit
' alongside.
Imports System.Globalization
Imports System.Resources
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Metadata
Imports System.Windows.Forms

Partial Public Class Handler


    ''' <summary>
    ''' Every descendant is visited, and GetSubControls also runs on each child's children, so
    ''' nested controls pass through both routines. On Error Resume Next skips late-bound members a
    ''' control lacks instead of stopping the walk.
    ''' </summary>
    Private Sub GetContainerControls(ByVal objItem As Control)

        On Error Resume Next
        Dim objContorl As Control
        Dim strLangText As String
        Dim x As Object

        For Each objContorl In objItem.Controls


            ' InStr searches for the type name inside the strContainer text, so a name that is
            ' only a substring of a listed entry also counts as a container.
            Select Case InStr(strContainer, TypeName(objContorl).ToUpper)
                Case Is > 0

                    strLangText = Lang.getValue(objContorl.AccessibleName & "").Trim
                    objContorl.Text = IIf(strLangText = "", objContorl.Text, strLangText)

                    objContorl.RightToLeft = RightToLeft.Inherit
                    Select Case TypeName(objContorl).ToUpper

                        Case "TABCONTROL", "RTLTABCONTROL"
                            x = objContorl
                            ' Only the first two letters of the tag are compared, so ar, ar-SA and
                            ' ar-EG all select mirrored tab layout.
                            If Culture.IetfLanguageTag.ToLower.Substring(0, 2) = "ar" Then
                                x.RightToLeftLayout = True
                            Else
                                x.RightToLeftLayout = False
                            End If

                    End Select

            End Select

            Push(objContorl)
            GetSubControls(objContorl)
            GetContainerControls(objContorl)

        Next
        objItem = Pop()

    End Sub

    Private Sub GetSubControls(ByVal objItem As Control)
        On Error Resume Next
        Dim objSubControl As Object
        Dim strLangText As String
        For Each objSubControl In objItem.Controls
            ' Children are typed as Object, so properties are set late-bound. A child without
            ' RightToLeftLayout raises an error that is skipped.
            objSubControl.RightToLeft = RightToLeft.Inherit
            strLangText = (Lang.getValue(objSubControl.AccessibleName & "") & "").Trim
            objSubControl.Text = IIf(strLangText = "", objSubControl.text, strLangText)
            objSubControl.RightToLeftLayout = True
        Next
    End Sub

    Sub RightToLeftForm(ByVal Form As Form)

          Try

            ' A tag shorter than two characters makes Substring throw, and the Catch then leaves
            ' the form unchanged.
            If culCulture Is Nothing Then Exit Sub

            If culCulture.IetfLanguageTag.ToLower.Substring(0, 2) = "ar" Then

                Form.RightToLeft = Windows.Forms.RightToLeft.Yes
                Form.RightToLeftLayout = True

            Else

                Form.RightToLeft = Windows.Forms.RightToLeft.No
                Form.RightToLeftLayout = False

            End If

            GetContainerControls(Form)
            GetSubControls(Form)

        Catch ex As Exception
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Deletes visible-empty rows in range and returns -1, or the index of the first empty visible
    ''' column in the last checked row that has one. For example, take Rows.Count 4, Cols.Fixed 1
    ''' and rows (a,b), (,), (c,). Row 2 is removed and imax becomes 2, so only row 1 is checked,
    ''' giving -1.
    ''' </summary>
    Private Function CheckPartialDataInGrid(ByRef grdItem As Object, Optional ByVal iRow As Short = -1, Optional ByVal iCol As Short = -1) As Short
        Dim bolFlag As Boolean
        Dim i, j, s, t As Short
        Dim imin, imax As Short
        Dim iColmin As Short
        Dim iRet As Short
        Try

            iRet = -1
            bolFlag = False

            If iRow <> -1 Then
                imin = iRow
                imax = iRow
            Else
                ' Row 0 is skipped when the whole grid is scanned.
                imin = 1
                imax = grdItem.Rows.Count - 1
            End If

            iColmin = IIf(iCol = -1, grdItem.Cols.Fixed, iCol)

            For i = imin To imax
                For j = iColmin To grdItem.Cols.Count - 1
                    If grdItem.Cols(j).Visible Then
                        If grdItem.Item(i, j) & "" <> "" Then
                            bolFlag = True
                            Exit For
                        End If
                    End If
                Next
                If bolFlag Then Exit For
            Next


            ' Removing bottom-up keeps the indexes of rows not yet checked unchanged.
            For s = imax To imin Step -1
                For j = iColmin To grdItem.Cols.Count - 1
                    If grdItem.Cols(j).Visible Then
                        If grdItem.Item(s, j) & "" <> "" Then
                            Exit For
                        End If
                    End If
                Next
                ' j equals Cols.Count only when the loop found no value in any visible cell.
                If j = grdItem.Cols.Count Then
                    grdItem.Rows.Remove(s)
                End If
            Next

            If bolFlag Then
                If iRow = -1 Then imax = grdItem.Rows.Count - 1
                ' The last row is excluded for a whole-grid check, and later matches overwrite
                ' iRet.
                For t = imin To IIf(iRow = -1, imax - 1, imax)
                    For j = iColmin To grdItem.Cols.Count - 1
                        If grdItem.Cols(j).Visible Then
                            If grdItem.Item(t, j) & "" = "" Then
                                iRet = j
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If

        Catch ex As Exception
        End Try
        Return iRet

    End Function

    ''' <summary>
    ''' Only direct children are trimmed, and TypeName must be exactly TextBox or ComboBox, so
    ''' derived classes are skipped.
    ''' </summary>
    Private Sub BeforeSaveTrim(ByVal objItem As Control)
        Dim objContorl As Object
        Dim txt As TextBox
        Dim cmb As ComboBox

        For Each objContorl In objItem.Controls
            If InStr(strContainer, TypeName(objContorl).ToUpper) = 0 And InStr(strExcludeSingleItem, TypeName(objContorl).ToUpper) = 0 Then
                Select Case TypeName(objContorl).ToUpper

                    Case "TEXTBOX"
                        txt = objContorl
                        txt.Text = txt.Text.Trim
                    Case "COMBOBOX"
                        cmb = objContorl
                        ' In DropDownList style the text comes from the selected item.
                        If cmb.DropDownStyle <> ComboBoxStyle.DropDownList Then cmb.Text = cmb.Text.Trim

                End Select
            End If
        Next
    End Sub

    Private Sub Push(ByVal objItem As Object)
        iTop = iTop + 1
        ' ReDim Preserve grows the array by one on each push and keeps earlier entries.
        ReDim Preserve Stack(iTop)
        Stack(iTop) = objItem
    End Sub

    Private Function Pop() As Object
        If (iTop = -1) Then
            ' An empty stack yields Nothing rather than failing.
            Pop = Nothing
        Else
            Pop = Stack(iTop)
            iTop = iTop - 1
        End If

    End Function


    Public Sub SetGridToRegional(ByVal grdGrid As Object)
        Dim iColNo As Short
        Dim strTempText As String

        ' For Arabic cultures, each caption is looked up by column Name, and a blank result keeps
        ' the current caption.
        If Culture.IetfLanguageTag.ToLower.Substring(0, 2) = "ar" Then
            For iColNo = 0 To (grdGrid.ColumnCollection.Count - 1)
                strTempText = Lang.getValue(grdGrid.ColumnCollection(iColNo).Name).Trim
                grdGrid.ColumnCollection(iColNo).Caption = IIf(strTempText = "", grdGrid.ColumnCollection(iColNo).Caption, strTempText)
            Next
        Else
            Exit Sub

        End If


    End Sub

    Public Function ConvertLang(ByVal AccessName As String) As String
        PlugLanguageIn()
        Dim value As String
        value = Lang.getValue(AccessName)
        ' A blank translation returns the key itself.
        Return IIf(value.Trim = "", AccessName, value)
    End Function


End Class
