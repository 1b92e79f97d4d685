''' <summary>
''' Lets the user pick updating now or later, storing "UpdateNow" or "UpdateLater" in UpdateStatus
''' before closing, for the caller to read afterwards. Calling EnableUpdateNowUpdateLaterBtn before
''' showing hides the later button for "Major" or forced updates, and the release note button opens
''' ReleaseUrl in Internet Explorer.
''' </summary>
Public Class UpdaterForm
    ''' <summary>
    ''' Stays Nothing if the form is closed any other way than through the two update buttons.
    ''' </summary>
    Public UpdateStatus As String
    Public ReleaseUrl As String
    Public Sub New(ByVal ReleaseNoteUrl As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ReleaseUrl = ReleaseNoteUrl
    End Sub

    Private Sub BtnUpdateNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpdateNow.Click
        UpdateStatus = "UpdateNow"
        Me.Close()
    End Sub

    Private Sub BtnUpdateLater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpdateLater.Click
        UpdateStatus = "UpdateLater"
        Me.Close()
    End Sub
    Public Function EnableUpdateNowUpdateLaterBtn(ByVal VersionValue As String, ByVal forceupdate As Boolean) As Object
        If VersionValue = "Major" Then
            Me.BtnUpdateLater.Visible = False
            Me.BtnUpdateNow.Location = New System.Drawing.Point(292, 225)
        ElseIf VersionValue = "Minor" Then
            Me.BtnUpdateLater.Visible = True
            Me.BtnUpdateNow.Location = New System.Drawing.Point(200, 225)
        End If
        ' Applied after the version check, so a forced update hides the later button even for
        ' "Minor" or unrecognised values.
        If forceupdate = True Then
            Me.BtnUpdateLater.Visible = False
        End If
    End Function

    Private Sub BtnRelaseNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRelaseNote.Click
        Try
            System.Diagnostics.Process.Start("IExplore.exe", ReleaseUrl)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
