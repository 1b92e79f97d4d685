' Shows a loading form and returns an unstarted thread that advances its progress bar one step,
' invoking onto the bar's own thread when needed; callers start the thread, then call Close.
Imports System.Windows.Forms
Imports System.Threading

Public Class LoadMessage

    Private Delegate Sub ProgressBarUpdate()
    Private Shared frmForm As New frmLoad()
    Public Sub New()
        MyBase.New()
    End Sub

    Private Shared Sub UpdateProgress()
        ' At the maximum the bar restarts, e.g. with a Maximum of 100, a value of 100 becomes 0
        ' and then 1.
        If frmForm.prgLoad.Maximum = frmForm.prgLoad.Value Then
            frmForm.prgLoad.Value = 0
        End If
        frmForm.prgLoad.Value += 1
        frmForm.prgLoad.Update()
    End Sub
    Private Shared Sub Test()
        If frmForm.prgLoad.InvokeRequired Then
            Dim pbd As ProgressBarUpdate
            pbd = AddressOf UpdateProgress
            frmForm.prgLoad.Invoke(pbd)
        Else
            UpdateProgress()
        End If
    End Sub
    Public Shared Function Show() As Threading.Thread
        'Load screen
        frmForm = New frmLoad()
        frmForm.Show()
        Dim oThread As New Threading.Thread(AddressOf Test)
        ' Lets the new form paint before returning.
        Application.DoEvents()
        Return oThread
    End Function

    Public Shared Sub Close()
        Try
            frmForm.Close()
            frmForm = Nothing
        Catch ex As Exception
        End Try
    End Sub
End Class
