''' <summary>
''' Shared helpers that show modal message boxes with fixed buttons and icons, so callers need no
''' instance. Most helpers use the shared gTitle as the caption when the caller passes a blank
''' title, while MsgExists and MsgRequired use their own fixed captions instead. The two question
''' helpers add " ?" to the text and return the button the user pressed. Set gTitle before calling
''' the helpers that rely on it.
''' </summary>
Public Class Message

    ''' <summary>
    ''' One caption shared by every caller, so changing it affects all later messages that fall back
    ''' to it.
    ''' </summary>
    Public Shared gTitle As String = ""

    Public Shared Sub Msg(ByVal strMsg As String, Optional ByVal strTitle As String = "")
        ' Trim makes a title of only spaces count as blank.
        If strTitle.Trim() = "" Then strTitle = gTitle
        MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    Public Shared Sub MsgExists(ByVal strMsg As String, Optional ByVal strTitle As String = "")
        If strTitle.Trim() = "" Then strTitle = "Data exists"
        ' MsgExists("Customer") shows "Customer already exists".
        MessageBox.Show(strMsg + " already exists", strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    Public Shared Sub MsgRequired(ByVal strMsg As String, Optional ByVal strTitle As String = "")
        If strTitle.Trim() = "" Then strTitle = "Data required"
        ' MsgRequired("Name") shows "Please enter Name ...".
        MessageBox.Show("Please enter " + strMsg + " ...", strTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    Public Shared Sub MsgError(ByVal strMsg As String, Optional ByVal strTitle As String = "")
        If strTitle.Trim() = "" Then strTitle = gTitle
        MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
    Public Shared Sub MsgExclamation(ByVal strMsg As String, Optional ByVal strTitle As String = "")
        If strTitle.Trim() = "" Then strTitle = gTitle
        MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
    Public Shared Function MsgYesNo(ByVal strMsg As String, Optional ByVal strTitle As String = "") As DialogResult
        If strTitle.Trim() = "" Then strTitle = gTitle
        ' MsgYesNo("Delete record") shows "Delete record ?" and returns DialogResult.Yes or
        ' DialogResult.No.
        Dim dlgResult As DialogResult = MessageBox.Show(strMsg + " ?", strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        Return dlgResult
    End Function
    Public Shared Function MsgYesNoCancel(ByVal strMsg As String, Optional ByVal strTitle As String = "") As DialogResult
        If strTitle.Trim() = "" Then strTitle = gTitle
        ' Closing the box without choosing also returns DialogResult.Cancel.
        Dim dlgResult As DialogResult = MessageBox.Show(strMsg + " ?", strTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
        Return dlgResult
    End Function
    Public Shared Sub MsgWarning(ByVal strMsg As String, Optional ByVal strTitle As String = "")
        If strTitle.Trim() = "" Then strTitle = gTitle
        MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
    Public Shared Sub MsgCantDelete()
        MessageBox.Show("Deletion is not possible in this Module ...", "Deletion Restricted", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    Public Shared Sub HandleError(ByVal Ex As Exception)
        ' Shows only Ex.Message under a fixed "Error" caption and ignores gTitle.
        MessageBox.Show(Ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
End Class
