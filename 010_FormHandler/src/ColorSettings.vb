' Opens the colour dialog as a non-modal MDI child of the given form.
Imports System.Windows.Forms

Public Class ColorSettings
    Public Shared Sub Show(ByVal frmForm As Form)
        Dim frmColDialog As New frmColour()
        frmColDialog.MdiParent = frmForm
        frmColDialog.Show()
    End Sub
End Class
