' Part of a settings form: it selects among four tab controls as tree nodes are picked, and holds
' form-wide state for the rest of the class. The constructor runs InitializeComponent, then
' GetAvailableFormulaFields, loads the basket table into addedItems, passes False to ShowCheckbox
' and finally calls getUltimateSettings. On each node selection, the matching tab control is
' brought forward, the others are sent back, the form is retitled and the node highlight moves.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports System.Data.OleDb


Partial Public Class FlipAppSettings
    Inherits System.Windows.Forms.Form

    Private WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GetAvailableFormulaFields()
        ' Replaces the empty DataTable created by the field initializer with the one GetBasketDT
        ' returns.
        addedItems = GetBasketDT()
        ShowCheckbox(False)

        getUltimateSettings()

    End Sub
    Dim timestring As String = ""
    Dim strproductname As String = ""
    Dim dictproduct As New Dictionary(Of String, String)
    ''' <summary>
    ''' The pattern takes the whole text as two digits, a colon and two digits, so "09:30"
    ''' passes and "9:30" or "09:30x" fails.
    ''' </summary>
    Dim timevalidator As Regex = New Regex("^[0-9][0-9]:[0-9][0-9]$")

    Dim commoditygroups As New ArrayList
    Dim HT_GroupCode As New Hashtable
    Dim dictRMSKeyValues As New Dictionary(Of String, String)
    Dim strinfo As String = ""
    Dim prvsBasketId As String = "0"
    Dim basketmodify As Boolean = False
    Dim DeletedBasketDetails As String = ""

    ''' <summary>
    ''' Starts as a detached empty node, so the first selection can recolor it without a null check.
    ''' </summary>
    Dim prvsnode As New TreeNode()

    Dim brokfactorrow As Integer = 0
    Dim addedItems As New DataTable

    Dim BP_List As New List(Of String)
    Dim BPBrokerage_List As New List(Of String)
    Dim Userfields_List As New List(Of String)
    Dim dictkeyvalue As New Dictionary(Of String, String)
    Private Sub tvitems_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvitems.AfterSelect
        ' Save is made visible first so that any node other than RMS clears a hide left by the
        ' blocking tab.
        btnSave.Visible = True
        If tvitems.SelectedNode.Name = "NodeRMS" Then

            Me.TabControlRMS.BringToFront()
            Me.Text = "Flip Application Settings - RMS"
            ' Under RMS, Save is hidden only while TabPageBlockingandUnBlocking is the current
            ' tab.
            If Me.TabControlRMS.SelectedTab.Name.Equals("TabPageBlockingandUnBlocking") Then
                btnSave.Visible = False
            Else
                btnSave.Visible = True
            End If

        Else
            TabControlRMS.SendToBack()
        End If
        If tvitems.SelectedNode.Name = "NodeOMS" Then

            Me.TabControlOMS.BringToFront()
            Me.Text = "Flip Application Settings - OMS"

        Else
            TabControlOMS.SendToBack()
        End If
        If tvitems.SelectedNode.Name = "NodeGeneral" Then

            Me.TabControlGeneral.BringToFront()
            Me.Text = "Flip Application Settings - General"

        Else
            TabControlGeneral.SendToBack()
        End If
        If tvitems.SelectedNode.Name = "NodeSettings" Then

            Me.TabControlSettings.BringToFront()
            Me.Text = "Flip Ultimate Settings"
        Else
            TabControlSettings.SendToBack()
        End If

        ' The previous node goes back to black and the new one turns blue, so only one node shows
        ' as selected.
        prvsnode.ForeColor = Color.Black
        tvitems.SelectedNode.ForeColor = Color.Blue
        prvsnode = tvitems.SelectedNode
    End Sub

    Public Sub FillHashTable()
        ' Clearing first lets the method run again, since Hashtable.Add throws on a key that
        ' already exists.
        HT_GroupCode.Clear()
        HT_GroupCode.Add("USERCODE", 1)
        HT_GroupCode.Add("LOCATION", 2)
        HT_GroupCode.Add("REGION", 3)
        HT_GroupCode.Add("BOCLIENTTYPE", 4)
    End Sub


End Class
