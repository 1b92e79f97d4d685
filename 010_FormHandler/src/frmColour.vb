' Lets the user preview and save personal colour settings on a set of sample controls: the form
' itself, the cmdFormBack button, TextBox1 and Grid1. A right-click menu chooses which control and
' property to change, using the source control's type name to pick the target, and a colour dialog
' supplies the new value. Saved settings are read back through module-level values after
' SetUserFormSettings runs, converted from ARGB integer strings by SetColor and painted by
' FillSetColor, which both Load and Cancel use. Apply writes the current colours in one
' stored-procedure call and then fetches the settings again.
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing
Imports SearchDLL
Imports RTLSolutionsCS
Imports DBTransactionFrameWork

Public Class frmColour

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmColour_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Two cells get sample text so the grid has visible content to show its fore and back
        ' colours.
        Grid1(1, 1) = "Demo"
        Grid1(2, 1) = "Demo"
        ' Reuses the Cancel handler so the form opens showing the saved colours rather than the
        ' designer defaults.
        cmdCancel_Click(sender, e)
    End Sub

    Private Sub ForeColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForeColorToolStripMenuItem.Click
        Dim cName As String
        If cdlColor.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' TypeName gives the runtime class name, which is uppercased for the comparisons. A label
        ' or the form itself recolours the whole form, because those are the colours saved as the
        ' form colours. Any other control type changes nothing.
        cName = TypeName(mnuPopup.SourceControl).ToUpper()
        If cName = "TEXTBOX" Then
            CType(mnuPopup.SourceControl, TextBox).ForeColor = cdlColor.Color
        ElseIf cName = "BUTTON" Then
            CType(mnuPopup.SourceControl, Button).ForeColor = cdlColor.Color
        ElseIf cName = "LABEL" OrElse cName = "FRMCOLOUR" Then
            Me.ForeColor = cdlColor.Color
        ElseIf cName = "C1FLEXGRIDCLASSIC" OrElse cName = "C1FLEXGRID" Then
            CType(mnuPopup.SourceControl, C1.Win.C1FlexGrid.C1FlexGridBase).ForeColor = cdlColor.Color
        End If
    End Sub

    Private Sub BackColourToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackColourToolStripMenuItem.Click
        Dim cName As String
        If cdlColor.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' Same dispatch by type name as the fore-colour handler, applied to BackColor instead.
        cName = TypeName(mnuPopup.SourceControl).ToUpper
        If cName = "TEXTBOX" Then
            CType(mnuPopup.SourceControl, TextBox).BackColor = cdlColor.Color
        ElseIf cName = "BUTTON" Then
            CType(mnuPopup.SourceControl, Button).BackColor = cdlColor.Color
        ElseIf cName = "LABEL" OrElse cName = "FRMCOLOUR" Then
            Me.BackColor = cdlColor.Color
        ElseIf cName = "C1FLEXGRIDCLASSIC" OrElse cName = "C1FLEXGRID" Then
            CType(mnuPopup.SourceControl, C1.Win.C1FlexGrid.C1FlexGridBase).BackColor = cdlColor.Color
        End If
    End Sub

    ''' <summary>
    ''' Parses a stored ARGB integer string back into a colour, so "-65536" gives opaque red
    ''' (0xFFFF0000). A non-numeric or empty string makes the conversion throw.
    ''' </summary>
    Private Shared Function SetColor(ByVal sColor As String) As System.Drawing.Color
        Dim c As Color
        c = Color.FromArgb(CType(sColor, Integer))
        SetColor = c
    End Function

    Private Sub FillSetColor()

        ' A failing conversion skips only that one assignment. One bad stored value leaves that
        ' control at its current colour while the rest are still applied.
        On Error Resume Next

        Call SetUserFormSettings()

        ' With user settings disabled or none saved yet, the sample controls keep their designer colours.
        If bUserFormSettingsEnabled = False Or bSetColor = False Then
            Exit Sub
        End If

        cmdFormBack.BackColor = SetColor(iButtonBackColor)
        cmdFormBack.ForeColor = SetColor(iButtonColor)
        Grid1.BackColor = SetColor(iGridBackColor1)
        Grid1.ForeColor = SetColor(iGridColor1)
        Grid1.BackColorAlternate = SetColor(iGridBackColor2)
        Me.BackColor = SetColor(iFormBackColor)
        Me.ForeColor = SetColor(iFormAppearance)
        ' The stored appearance number is assigned directly as a BorderStyle value, which matches
        ' the integer that Apply writes.
        TextBox1.BorderStyle = iTextAppear
        TextBox1.BackColor = SetColor(iInputBackColor)
        TextBox1.ForeColor = SetColor(iInputColor)
        Me.Refresh()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        FillSetColor()
    End Sub

    ''' <summary>
    ''' Inverse of SetColor: opaque red gives "-65536", so the alpha channel is kept in the saved
    ''' string.
    ''' </summary>
    Private Function GetColor(ByVal c As System.Drawing.Color) As String
        Return CType(c.ToArgb, String)
    End Function

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Dim DBCmd As DBTransactionFrameWork.DBCommand
        Dim DBTrans As DBTransactionFrameWork.DBTransactInfo
        Dim DBRes As DBTransactionFrameWork.DBKeyResult

        Try


            DBCmd = New DBCommand
            DBTrans = New DBTransactInfo

            ' Each colour is sent as its ARGB string from GetColor, so FillSetColor can rebuild it
            ' later with SetColor.
            DBCmd.SPName = "spupdateusersettings"
            DBCmd.AddLanguageInSP = False

            DBCmd.AddParam("companyid", CompanyId, DbType.Int64)
            DBCmd.AddParam("usercode", UserCode, DbType.String)
            DBCmd.AddParam("moduleid", 0, DbType.Int64)
            DBCmd.AddParam("formcolour", GetColor(Me.ForeColor), DbType.String)
            DBCmd.AddParam("formbackcolour", GetColor(Me.BackColor), DbType.String)
            DBCmd.AddParam("buttoncolour", GetColor(cmdFormBack.ForeColor), DbType.String)
            DBCmd.AddParam("buttonbackcolour", GetColor(cmdFormBack.BackColor), DbType.String)
            DBCmd.AddParam("inputcolour", GetColor(TextBox1.ForeColor), DbType.String)
            DBCmd.AddParam("inputbackcolour", GetColor(TextBox1.BackColor), DbType.String)
            DBCmd.AddParam("gridcolour1", GetColor(Grid1.ForeColor), DbType.String)
            DBCmd.AddParam("gridbackcolour1", GetColor(Grid1.BackColor), DbType.String)
            DBCmd.AddParam("Appearance", TextBox1.BorderStyle, DbType.Int64)
            DBCmd.AddParam("gridcolour2", GetColor(Grid1.ForeColor), DbType.String)
            DBCmd.AddParam("gridbackcolour2", GetColor(Grid1.BackColorAlternate), DbType.String)

            DBTrans.AddDBCommand(DBCmd)

            'Execute the transaction
            DBRes = Handler.IDBOperation.Execute(DBTrans)

            ' On failure, the preview stays as edited and the settings are not fetched again.
            If DBRes.Result = DBKeyResult.ExecuteResult.Failure Then
                Message.Message.MsgError(DBRes.ErrorMsg, "")
            Else
                Message.Message.Msg("Changes updated successfully", "")
                ' bSetColor is cleared before the settings are fetched again. FillSetColor paints
                ' nothing while this flag stays False.
                bSetColor = False

                Call SetUserFormSettings()
            End If
        Catch ex As Exception
            ' Exceptions raised while building or executing the command are reported here instead
            ' of escaping the click handler.
            Message.Message.HandleError(ex)
        End Try

    End Sub

    Private Sub mnuPopup_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuPopup.Opening
        ' Both type-specific items are hidden first, so each opening shows only the item for the
        ' control that was clicked: border appearance for the text box, alternate row colour for a
        ' grid.
        AppearanceToolStripMenuItem.Visible = False
        mnuAlternateColour.Visible = False
        Select Case TypeName(mnuPopup.SourceControl).ToUpper
            Case "TEXTBOX"
                AppearanceToolStripMenuItem.Visible = True
            Case "C1FLEXGRIDCLASSIC", "C1FLEXGRID"
                mnuAlternateColour.Visible = True
        End Select
    End Sub

    Private Sub FlatToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatToolStripMenuItem.Click
        ' Only TextBox1 changes, whichever control opened the menu. The item is shown only when a
        ' text box opened it.
        TextBox1.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DToolStripMenuItem.Click
        TextBox1.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub cmdFormBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormBack.Click
        ' Copies the text box's back colour to the form. ToArgb followed by FromArgb keeps the
        ' same value but drops any named-colour identity.
        Me.BackColor = System.Drawing.Color.FromArgb(TextBox1.BackColor.ToArgb)
    End Sub

    Private Sub Grid1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid1.Click

    End Sub


    Private Sub mnuAlternateColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlternateColour.Click
        If cdlColor.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Grid1 is set directly rather than the source control, and Apply saves this value as
        ' gridbackcolour2.
        Grid1.BackColorAlternate = cdlColor.Color
    End Sub

End Class
