' Handles the admin form's cancel reset, per-key input filtering for the user detail text boxes, a
' country lookup, uploading a user image, applying a saved profile, and building a list of extra
' parent users. Cancel rebuilds the two-row header of the tradable exchanges grid and refills
' venues and products before resetting control state. The key filters call shared character checks
' and mark rejected keys as handled so they never reach the box. Database work goes through
' DBCommand objects run by IDB, either directly or inside a DBTransactInfo.
Imports System
Imports System.Data
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DBTransactionFrameWork
Imports ActionConstant = AdminConstants.General
Imports MessageConstant = AdminConstants.Message
Imports ControlUtility = AdminConstants.ControlUtility
Imports ControlUtilityKeyMap = AdminConstants.ControlUtilityKeyMap
Imports FLXConst = AdminConstants.FlexConstants
Imports AdminConstants.FlexConstants
Imports AdminVariables
Imports System.IO
Imports FormHandler
Imports CustomTextBox
Imports FamFamFam.Flags.WinForms
Imports DataTransfer
Imports SUBSCRIBEAPPLICATIONSETTINGS
Imports System.Data.OracleClient
Imports PluginInterface
Partial Public Class frmAdminModule
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Local Variable "
    '-- Local variables
#End Region
#Region "Form Handler Codes"
    ''' <summary>
    ''' Declared WithEvents so the Handles clause on Handler_Cancel can bind to its Cancel event;
    ''' its CompanyId also feeds the image insert.
    ''' </summary>
    Private WithEvents Handler As FormHandler.Handler = New FormHandler.Handler
    ''' <summary>
    ''' Puts the form back into its idle state after a cancel. Cutting the grid to its two fixed
    ''' header rows drops any data rows, and restricting merging means only rows and columns flagged
    ''' below merge.
    ''' </summary>
    Private Sub Handler_Cancel(ByVal sender As System.Object, ByVal e As FormHandler.EventArgs) Handles Handler.Cancel
        FormBorderStyle = FormBorderStyle.Sizable
        cmbApplicationCatagory.SelectedIndex = 0
        cgdTradableExchanges.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.RestrictAll
        cgdTradableExchanges.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
        cgdTradableExchanges.Rows = 2
        cgdTradableExchanges.FixedRows = 2
        ' Both header rows may merge, so a column whose two header cells hold the same caption
        ' shows as one tall cell.
        cgdTradableExchanges.MergeRow(0) = True
        cgdTradableExchanges.MergeRow(1) = True
        Dim cr As C1.Win.C1FlexGrid.CellRange
        cr = cgdTradableExchanges.GetCellRange(0, 0, 1, 0)
        cr = cgdTradableExchanges.GetCellRange(0, 1, 1, 1)
        cr = cgdTradableExchanges.GetCellRange(0, 2, 1, 2)
        cr = cgdTradableExchanges.GetCellRange(0, 3, 1, 3)
        cr = cgdTradableExchanges.GetCellRange(0, 7, 1, 7)
        cr = cgdTradableExchanges.GetCellRange(0, 8, 1, 8)
        cr = cgdTradableExchanges.GetCellRange(0, 9, 1, 9)
        cr = cgdTradableExchanges.GetCellRange(0, 10, 1, 10)
        cr = cgdTradableExchanges.GetCellRange(0, 11, 1, 11)
        cr = cgdTradableExchanges.GetCellRange(0, 12, 1, 12)
        cr = cgdTradableExchanges.GetCellRange(0, 13, 1, 13)
        cr = cgdTradableExchanges.GetCellRange(0, 14, 1, 14)
        cr = cgdTradableExchanges.GetCellRange(0, 15, 1, 15)
        cr = cgdTradableExchanges.GetCellRange(0, 16, 1, 16)
        cr = cgdTradableExchanges.GetCellRange(0, 17, 1, 17)
        ' Columns 4 to 6 also merge vertically; row 0 spans them with one caption while row 1
        ' gives each its own caption, which makes a grouped header.
        cgdTradableExchanges.MergeCol(4) = True
        cgdTradableExchanges.MergeCol(5) = True
        cgdTradableExchanges.MergeCol(6) = True
        cr = cgdTradableExchanges.GetCellRange(0, 4, 0, 6)
        cr.Data = "Order Permission"
        cr.StyleDisplay.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        cr = cgdTradableExchanges.GetCellRange(1, 4, 1, 4)
        cr.Data = "Web"
        cr.StyleDisplay.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        cr = cgdTradableExchanges.GetCellRange(1, 5, 1, 5)
        cr.Data = "Mobile"
        cr.StyleDisplay.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        cr = cgdTradableExchanges.GetCellRange(1, 6, 1, 6)
        cr.Data = "Platinum"
        cr.StyleDisplay.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        ' Venue and product lists are refilled only after the header has been rebuilt.
        FillVenue()
        FillProducts()
        lblDisabledDate.Visible = False
        psButtonFlag = "C"
        tvwUsers.Enabled = True
        chkCollateralFactor.Enabled = False
    End Sub
#End Region
    ''' <summary>
    ''' The key filters use two conventions: CharacterEntry and CharacterAndNumberEntry return True
    ''' for a key to block. Setting e.Handled stops that character from being inserted into the box.
    ''' </summary>
    Private Sub txtUserCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim lbln As Boolean
        lbln = CharacterAndNumberEntry(e.KeyChar)
        If lbln = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtUserName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim lbln As Boolean
        lbln = CharacterEntry(e.KeyChar)
        If lbln = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtAddress_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAddress.KeyPress
        Dim lbln As Boolean
        lbln = CharacterAndNumberEntry(e.KeyChar)
        If lbln = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtAddress2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAddress2.KeyPress
        Dim lbln As Boolean
        lbln = CharacterAndNumberEntry(e.KeyChar)
        If lbln = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtState_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtState.KeyPress
        Dim lbln As Boolean
        lbln = CharacterEntry(e.KeyChar)
        If lbln = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtCity_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCity.KeyPress
        Dim lbln As Boolean
        lbln = CharacterEntry(e.KeyChar)
        If lbln = True Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Here the test is inverted: NumericNumber returns True for an allowed key, so a False result
    ''' is what blocks the key.
    ''' </summary>
    Private Sub txtPhoneno_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim lbln As Boolean
        lbln = NumericNumber(e.KeyChar, False)
        If lbln = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtPinCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPinCode.KeyPress
        Dim lbln As Boolean
        lbln = NumericNumber(e.KeyChar, False)
        If lbln = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtDisabledReason_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim lbln As Boolean
        lbln = CharacterEntry(e.KeyChar)
        If lbln = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtTotalIBP_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim lbln As Boolean
        lbln = NumericNumber(e.KeyChar, False)
        If lbln = False Then
            e.Handled = True
        End If

    End Sub

    Private Sub grpRole_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' SearchCall shows the country search and leaves its outcome in the globals gbSearchOk and
    ''' gObjSearchDSResult, so the chosen name is copied only after an accepted search. Appending an
    ''' empty string turns the field into a String, so a Nothing value becomes empty text.
    ''' </summary>
    Private Sub cmdGeoCountry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGeoCountry.Click
        Try
            SearchCall(Me, "COUNTRY", "", True, "")
            If gbSearchOk Then
                txtGeoCountry.Text = gObjSearchDSResult.item("CountryName") & ""
            End If
        Catch ex As Exception
            HandleExecption(ex.Message & " :: " & ex.Source & " ::Sub cmdLocation... ")
        End Try
    End Sub
    
    Private Sub chkActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActive.CheckedChanged
    End Sub

    ''' <summary>
    ''' Reads the chosen file whole into memory and stores it through SpInsertImage against the user
    ''' code currently in the form.
    ''' </summary>
    Private Sub cmdPhoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If opdlgLogo.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim FLName As String = opdlgLogo.FileName
                Dim LogoImage As FileStream = New FileStream(FLName, FileMode.Open, FileAccess.Read)
                Dim FileLength As Long = LogoImage.Length
                ' VB array bounds are upper indices, so length minus one gives exactly FileLength
                ' bytes. A 2048-byte file yields RawData(2047), and an empty file yields an empty
                ' array.
                Dim RawData(FileLength - 1) As Byte
                LogoImage.Read(RawData, 0, RawData.Length)
                LogoImage.Close()

                '-- Image Added
                Dim oDBC As DBCommand
                Dim oTransactInfo As DBTransactInfo
                oDBC = New DBCommand
                oTransactInfo = New DBTransactInfo
                oDBC.SPName = "SpInsertImage"
                oDBC.AddParam("p_Image", RawData, DbType.Binary)
                oDBC.AddParam("p_Type", "USERS", DbType.String)
                ' Trimming and upper-casing mean that surrounding spaces and letter case in the
                ' box do not change which user the image is stored against.
                oDBC.AddParam("p_UserCode", txtUserCode.Text.Trim.ToUpper, DbType.String)
                oDBC.AddParam("p_CompanyId", Handler.CompanyId, DbType.Int64)
                oDBC.AddParam("p_LangId", IDB.LangId, DbType.Int64)
                oDBC.AddLanguageInSP = False
                ' No result tables are expected back from the insert.
                oDBC.OutputTableCount = 0
                oTransactInfo.AddDBCommand(oDBC)
                IDB.Execute(oTransactInfo)
                FLName = opdlgLogo.FileName

                If FLName = "" Then
                    MsgBox("Please select an image File to upload ...", MsgBoxStyle.Information)
                Else
                    ' Building a Bitmap throws for a file that isn't a readable image, and that
                    ' exception lands in the Catch. The bitmap is disposed at once so the file is
                    ' released.
                    Dim ServerImage As Bitmap = New Bitmap(FLName)
                    ServerImage.Dispose()
                End If
            End If
        Catch ex As Exception
            HandleExecption(ex.Message & " :: " & ex.Source & " ::Module:frmCountry:Sub cmdFlag_Click... ")
        End Try
    End Sub
    
    Private Sub txtMaximumOrderValue_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    End Sub

    ''' <summary>
    ''' Loads a named profile's details into the form. The stored procedure is expected to return
    ''' two tables, and the resulting DataSet is passed to FillDetails with True.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim objDS As New DataSet
        If cmbProfile.Text <> "" Then
            Try
                Dim oDBC As DBCommand
                oDBC = New DBCommand
                oDBC.SPName = "SPGETPROFILEDETAILS"
                oDBC.AddLanguageInSP = False
                oDBC.OutputTableCount = 2
                oDBC.AddParam("p_profileName", cmbProfile.Text, DbType.String)
                objDS = IDB.GetDS(oDBC)
                FillDetails(objDS, True)
            Catch ex As Exception
                HandleExecption(ex.Message & " :: " & ex.Source & " ::Sub btnApply_Click... ")
            End Try

        Else
            ' With no profile chosen, nothing is queried and the user is only prompted.
            MsgBox("Please select the Profile", MsgBoxStyle.Information, gsTitle)

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds listparentUsers from a pipe-delimited list of names, leaving out any that are
    ''' already parents of the location in txtLocation. The list is cleared first, so with a blank
    ''' location it ends up empty.
    ''' </summary>
    Function AddOtherParents(ByVal Parents As String) As String

        Try
            Dim aParent() As String
            Dim sParent As String
            listparentUsers.Items.Clear()
            If txtLocation.Text.Trim() <> "" Then

                aParent = Parents.Split("|")
                ' GetParentusers returns the location's existing parents in the same
                ' pipe-delimited form, and it is fetched once, outside the loop.
                Dim existingparents As String = GetParentusers(txtLocation.Text.Trim())
                For Each sParent In aParent

                    ' Blank pieces, such as the one after a trailing pipe, are skipped.
                    If sParent.Trim <> "" Then
                        Dim bolExists As Boolean
                        Dim sarrExisting() As String = existingparents.Split("|")
                        Dim exUser As String
                        bolExists = False

                        For Each exUser In sarrExisting


                            ' The match ignores case and surrounding spaces, but a name is skipped
                            ' only when it matches an existing parent and is not yet in the list.
                            ' For example, Parents "A|B|" with existing "b|C" adds only A, because
                            ' B matches b and is left out.
                            If sParent.Trim.ToUpper = exUser.Trim.ToUpper And listparentUsers.Items.Contains(sParent.Trim.ToString) = False Then
                                bolExists = True
                                Exit For
                            End If
                        Next
                        If bolExists = False Then
                            ' The name is added as given, without trimming.
                            listparentUsers.Items.Add(sParent)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            HandleExecption(ex.Message & " :: " & ex.Source & " ::Function AddOtherParents... ")
        End Try
    End Function


End Class
