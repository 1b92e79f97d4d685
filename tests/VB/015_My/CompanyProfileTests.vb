Imports Xunit

Public Class CompanyProfileTests
    Private Const Base As String = "http://www.stockinfo.example/flip/flipcompanyprofile/default.aspx?code="

    <Fact>
    Public Sub ReportUrlByNameOrType()
        Assert.Equal(Base & "ABC&id=131", CompanyProfile.GetReportUrl(CompanyProfile.ReportType.DetailedQuotes, "ABC"))
        Assert.Equal(Base & "INFY&id=1310", CompanyProfile.GetReportUrl("Director's Report", "INFY"))
        Assert.Equal(Base & "INFY&id=0", CompanyProfile.GetReportUrl("director's report", "INFY"))
    End Sub
End Class
