' Each call opens a new audit form as a child of frmParent.
Option Strict Off
Option Explicit On
Public Class AuditReport
	
	Public Shared Sub Show(ByVal frmParent As System.Windows.Forms.Form)
		Dim objAudit As New frmAudit
		
		objAudit.MdiParent = frmParent
		objAudit.Show()
	End Sub
End Class
