Imports Xunit

Public Class CompanyProfileTests
    Private Const Base As String = "http://www.stockinfo.example/flip/flipcompanyprofile/default.aspx?code="

    <Fact>
    Public Sub ReportUrlByNameOrType()
        Assert.Equal(Base & "ABC&id=131", CompanyProfile.GetReportUrl(CompanyProfile.ReportType.DetailedQuotes, "ABC"))
        Assert.Equal(Base & "INFY&id=1310", CompanyProfile.GetReportUrl("Director's Report", "INFY"))
        Assert.Equal(Base & "INFY&id=0", CompanyProfile.GetReportUrl("director's report", "INFY"))
    End Sub

    <Fact>
    Public Sub MenuListsReportTypesAndClickHandsTheReportToTheParent()
        Dim parent As New ToolStripMenuItem("Company Info")
        Dim chosen As Object = Nothing
        AddHandler parent.Click, Sub(s, e) chosen = parent.Tag
        CompanyProfile.CreateMenu(parent)
        CompanyProfile.CreateMenu(parent)
        Assert.Equal(CompanyProfile.GetReportTypes(), parent.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
        Dim item As ToolStripItem = parent.DropDownItems(2)
        Assert.Equal("mnuCompanyBackground", item.Name)
        item.PerformClick()
        Dim report As CompanyProfile.MenuItem = CType(chosen, CompanyProfile.MenuItem)
        Assert.Equal("Company Background", report.MenuName)
        Assert.Equal(Base & "X&id=133", CompanyProfile.GetReportUrl(report.Report, "X"))
    End Sub
End Class
