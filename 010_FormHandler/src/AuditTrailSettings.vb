Option Strict Off
Option Explicit On
Public Class AuditTrailSettings
	
	Public Shared Sub Show(ByVal frmParent As System.Windows.Forms.Form)
        ' Any failure, such as a non-MDI frmParent, opens nothing and is reported to the user.
        Try
            Dim objATS As New frmAuditTrailSettings

            objATS.MdiParent = frmParent
            objATS.Show()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "Audit Trail Settings", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

	End Sub
	
End Class
