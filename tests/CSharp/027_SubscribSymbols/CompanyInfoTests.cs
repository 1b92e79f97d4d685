using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using SubscribSymbols.gclass;
using SubscribSymbols.MarketWatch;
using Xunit;

namespace Tests.SubscribSymbols
{
    /// <summary>
    /// The market watch's company-information menu (027 Watch, 015 CompanyProfile): it lists the report
    /// types, and choosing one opens that report's address for the selected row's company. Mono here has
    /// no program to open an address with, so Process.Start fails; the chosen report stays on the menu
    /// item (the handler clears it only after the start) and the address is the one it makes of it.
    /// </summary>
    [Collection("MdiTrading")]
    public class CompanyInfoTests
    {
        private readonly MdiTradingFixture fx;

        public CompanyInfoTests(MdiTradingFixture fx)
        {
            this.fx = fx;
        }

        [Fact]
        public void CompanyInfoMenuListsReportsAndOpensTheChosenReport()
        {
            Watch watch = fx.Session.LoadWorkspaces();
            SelectedSymbol tcs = new SelectedSymbol();
            tcs.strExchange = "NSE";
            tcs.strSymbol = "TCS";
            tcs.strSeries = "EQ";
            watch.AddSymbolsToWatch(new List<SelectedSymbol> { tcs }, new List<int>());
            CiRecord rec = watch.GetSymbolsRec().Values.First(r => r.p_strName == "TCS");
            watch.fgcMarketAll.Row = rec.p_RowIndex;

            ToolStripMenuItem info = watch.fgcMarketAll.ContextMenuStrip.Items.OfType<ToolStripMenuItem>().First(m => m.Name == "contextMnuCompanyInfo");
            Assert.Equal(CompanyProfile.GetReportTypes(), info.DropDownItems.Cast<ToolStripItem>().Select(m => m.Text).ToArray());

            Win32Exception started = Assert.Throws<Win32Exception>(() => info.DropDownItems[4].PerformClick());   // Balance Sheet
            Assert.Contains("Process.Start", started.StackTrace);
            Assert.Contains("contextMnuCompanyInfo_Click", started.StackTrace);
            CompanyProfile.MenuItem chosen = (CompanyProfile.MenuItem)info.Tag;
            Assert.Equal(CompanyProfile.ReportType.BalanceSheets, chosen.Report);
            string code = MdiTrading.CurrentExchanges["NSE"].GetCompanyCode("TCS");
            Assert.Equal("http://www.stockinfo.example/flip/flipcompanyprofile/default.aspx?code=" + code + "&id=135",
                CompanyProfile.GetReportUrl(chosen.Report, code));
            info.Tag = null;
        }
    }
}
