' Turns company report names into report URLs and fills a WinForms menu with one item per report.
' The Reports list and the ReportType enum are linked by position: name N (counting from 1) is
' enum value N. CreateMenu builds the sub-items, and each one carries a MenuItem tag holding its
' name and report type. Clicking a sub-item copies that tag onto its parent menu and clicks the
' parent, so the parent's own Click handler can read which report was chosen.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms


Public Class CompanyProfile

#Region "Enum"
  Public Enum ReportType
    DetailedQuotes = 1
    Companysnapshot = 2
    CompanyBackGround = 3
    BoardOfDirectors = 4
    BalanceSheets = 5
    ProfitandLoss = 6
    Quarterlyresult = 7
    KeyFin = 8
    ShareHolding = 9
    Directorsreports = 10
    Scoreboard = 11
    MFHolding = 12
  End Enum
#End Region


#Region "Listing"
  ''' <summary>
  ''' Order must match ReportType exactly, because both GetReportUrl(String) and CreateMenu turn a
  ''' position here into an enum value.
  ''' </summary>
  Private Shared Reports() As String = {"Detailed Quotes", _
                                       "Company Snapshot", _
                                       "Company Background", _
                                       "Board Of Directors", _
                                       "Balance Sheet", _
                                       "Profit & Loss", _
                                       "Quarterly Results", _
                                       "Key Financial Ratios", _
                                       "Share Holding Pattern", _
                                       "Director's Report", _
                                       "Score Board", _
                                       "MF Holdings"}


  'A Method which returns the url of the report for the company code given
  ' method is overloaded to support the enum as parameter
  Public Shared Function GetReportUrl(ByVal Report As String, ByVal Code As String) As String
    ' IndexOf is 0-based, hence the +1. An unknown name gives -1 + 1 = 0, which matches no Case
    ' below, so the URL ends in "&id=0".
    Dim _ReportType As ReportType = CType(Array.IndexOf(Reports, Report) + 1, ReportType)
    Return GetReportUrl(_ReportType, Code)

  End Function
  Public Shared Function GetReportTypes() As String()

    GetReportTypes = Reports
  End Function
  Public Shared Function GetReportUrl(ByVal Report As CompanyProfile.ReportType, ByVal Code As String) As String
    Const Base As String = "http://www.stockinfo.example/flip/flipcompanyprofile/default.aspx?code="
    Dim link As String = Base & Code
    Dim ReportId As Integer
    ' Each id is "13" followed by the enum value, e.g. MFHolding (12) gives 1312.
    Select Case Report
      Case ReportType.DetailedQuotes : ReportId = 131
      Case ReportType.Companysnapshot : ReportId = 132
      Case ReportType.CompanyBackGround : ReportId = 133
      Case ReportType.BoardOfDirectors : ReportId = 134
      Case ReportType.BalanceSheets : ReportId = 135
      Case ReportType.ProfitandLoss : ReportId = 136
      Case ReportType.Quarterlyresult : ReportId = 137
      Case ReportType.KeyFin : ReportId = 138
      Case ReportType.ShareHolding : ReportId = 139
      Case ReportType.Directorsreports : ReportId = 1310
      Case ReportType.Scoreboard : ReportId = 1311
      Case ReportType.MFHolding : ReportId = 1312
    End Select

    Return link & "&id=" & CStr(ReportId)
  End Function

  Public Shared Sub CreateMenu(ByVal CompanyInfoMenu As ToolStripMenuItem)
    ' Clearing first lets the menu be rebuilt without duplicate items.
    CompanyInfoMenu.DropDownItems.Clear()


    ' Starts at 1 to match the first enum value, DetailedQuotes.
    Dim MenuId As Integer = 1
    For Each Report As String In Reports
      CompanyInfoMenu.DropDownItems.Add(CreateSubMenuItem(Report, CType(MenuId, ReportType)))
      MenuId += 1
    Next
  End Sub

  Private Shared Function CreateSubMenuItem(ByVal Menu As String, ByVal Report As ReportType) As ToolStripMenuItem
    Dim objItem As New ToolStripMenuItem
    Dim Mnu As MenuItem

    ' MenuItem is a structure, so the Tag set below gets its own boxed copy of these values.
    With Mnu
      .MenuName = Menu
      .Report = Report
    End With

    With objItem
      .Name = "mnu" & Menu.Replace(" ", "")
      .Text = Menu
      .Tag = Mnu
    End With
    AddHandler objItem.Click, AddressOf CompanyInfoSubMenu_Click
    Return objItem
  End Function

  Public Structure MenuItem
    Public MenuName As String
    Public Report As ReportType
  End Structure
  Private Shared Sub CompanyInfoSubMenu_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
    ' OwnerItem is the parent menu that CreateMenu filled. The cast assumes that parent is a
    ' ToolStripMenuItem.
    Dim objSubMenu As ToolStripMenuItem = CType(CType(Sender, ToolStripMenuItem).OwnerItem, ToolStripMenuItem)
    objSubMenu.Tag = Sender.Tag
    objSubMenu.PerformClick()
  End Sub
#End Region
 
End Class
