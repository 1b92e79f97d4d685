Option Strict Off
Option Explicit On
Public Class AuditTrailSettings
	
	Public Shared Sub Show(ByVal frmParent As System.Windows.Forms.Form)
        ' Any failure, such as a non-MDI frmParent, opens nothing and reports nothing.
        Try
            Dim objATS As New frmAuditTrailSettings

            objATS.MdiParent = frmParent
            objATS.Show()
        Catch ex As Exception

        End Try

	End Sub
	
End Class
