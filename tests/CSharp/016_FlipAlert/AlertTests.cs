using System;
using System.Collections.Generic;
using System.Threading;
using Flip_Alert;
using SubscribSymbols.gclass;
using SubscribSymbols.MarketWatch;
using Tests.SubscribSymbols;
using Xunit;

namespace Tests.FlipAlert
{
    /// <summary>
    /// Price alerts (016) inside the market watch of 027, fed by the feed stand-in
    /// (stubs/feed-server replays RELIANCE last traded price 2450.50, then 2451.00).
    /// </summary>
    /// <summary>
    /// The program holds one trading session (its workspace file stays open), so every test class
    /// that needs 027's session shares this one.
    /// </summary>
    [Collection("MdiTrading")]
    public class AlertTests
    {
        private readonly MdiTradingFixture fx;

        public AlertTests(MdiTradingFixture fx)
        {
            this.fx = fx;
        }

        // The host's side of the alerts: it shows the popup text.
        class HostAlerts : VirtlAlert
        {
            public List<string> Shown = new List<string>();

            public override void ShowAlertMessage(MsgStruct Message)
            {
                Shown.Add(Message.Msg);
            }
        }

        static AlertSet LastPriceAbove(int no, decimal level, Watch watch)
        {
            AlertSet alert = new AlertSet();
            alert.SetGetAlertNO = no;
            alert.SetGetAlertFid = (int)FKeys.LT_PRICE;
            alert.SetGetAlertcondition = "G";
            alert.SetGetAlertValue = level;
            alert.SetGetAlert = true;
            alert.SetGetWorkSpaceType = "Watch";
            alert.SetGetWatch = watch;
            return alert;
        }

        [Fact]
        public void AlertFiresOnAFeedUpdatePastItsLevelOnly()
        {
            Watch watch = fx.Session.LoadWorkspaces();
            // the feed's updates reach the grid through BeginInvoke, which needs the window made
            Assert.NotEqual(IntPtr.Zero, watch.Handle);
            SelectedSymbol reliance = new SelectedSymbol();
            reliance.strExchange = "NSE";
            reliance.strSymbol = "RELIANCE";
            reliance.strSeries = "EQ";
            watch.AddSymbolsToWatch(new List<SelectedSymbol> { reliance }, new List<int>());
            CiRecord rec = watch.GetSymbolsRec()[1];

            HostAlerts host = new HostAlerts();
            VirtlAlert oldHost = Messaging.m_Virtualobj;
            new Messaging(host);
            MdiTrading.PopupStyle.Add("Alert");
            CreateAlerts alerts = new CreateAlerts();
            AlertSet passed = LastPriceAbove(1, 2450.75m, watch);
            AlertSet notReached = LastPriceAbove(2, 2460m, watch);
            alerts.AddAlerts(1, passed);
            alerts.AddAlerts(2, notReached);
            Trading.MdiTrading.DicAlert[rec.p_strScripcode] = alerts;
            try
            {
                for (int i = 0; i < 150 && host.Shown.Count == 0; i++)
                {
                    Thread.Sleep(200);
                    System.Windows.Forms.Application.DoEvents();
                }
                Assert.True(passed.SetGetAlertShow);
                Assert.False(notReached.SetGetAlertShow);
                string msg = Assert.Single(host.Shown);
                Assert.Contains("NSE", msg);
                Assert.Contains("RELIANCE", msg);
                Assert.Contains("2450.75", msg);
                Assert.NotNull(watch.fgcMarketAll.GetCellImage(rec.p_RowIndex, watch.fgcMarketAll.ColumnCollection.IndexOf("Alert")));
            }
            finally
            {
                Trading.MdiTrading.DicAlert.Remove(rec.p_strScripcode);
                MdiTrading.PopupStyle.Remove("Alert");
                new Messaging(oldHost);
            }
        }
    }
}
