''' <summary>
''' A form whose Load event handler is empty, so loading it runs no extra code.
''' </summary>
Public Class FrmStatus


    Private Sub FrmStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

End Class
