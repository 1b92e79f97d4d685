/*
 * Builds the stock chart for either a live intraday view or an end-of-day view of one instrument,
 * and runs the chain of combo boxes that picks that instrument. The intraday path clears the chart
 * and the four record/updater pairs, adds a benchmark panel and a last-traded-price panel, and
 * fills the scrip and index records from the form's m_ fields. It then requests initial replies
 * and subscribes to live updates, while a one-second timer marks the initial phase as done. The
 * end-of-day path checks the date range, builds three panels and starts an asynchronous web
 * service call. The selection handlers cascade exchange, instrument type, symbol, expiry date and
 * strike: each level clears the levels below it and reloads them from the ExchangeHelper
 * registered in MdiTrading.CurrentExchanges under the chosen exchange name, and they return
 * quietly when the name is absent.
 */
using System;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using SubscribSymbols.gclass;
using Logging;
using System.Collections.Generic;
using System.Security.Cryptography;


namespace LorvaNor
{
    public partial class Graph : MagicForm
    {




        #region Intraday

        /// <summary>
        /// intraday display priopertizes
        /// </summary>
        private void IntraDayDisplay()
        {

            // Any exception ends the setup partway and only re-enables the refresh button, so the
            // chart can be left with some panels or subscriptions in place and others not.
            try
            {
                ncount = 0;

                #region  things not to be loaded first

                // These menu items belong to the end-of-day analysis features; EndOfDayDisplay
                // makes them visible again at its end.
                tironeLevelsToolStripMenuItem.Visible = false;
                tironeLevelsToolStripMenuItem1.Visible = false;
                quadrantLinesToolStripMenuItem.Visible = false;
                quadrantLinesToolStripMenuItem1.Visible = false;
                raffRegressionToolStripMenuItem.Visible = false;
                raffRegressionToolStripMenuItem1.Visible = false;
                errorChannelsToolStripMenuItem.Visible = false;
                errorChannelsToolStripMenuItem1.Visible = false;
                addedIndicatorsToolStripMenuItem.Visible = false;


                #endregion


                // Tick colours are disabled and real-time mode is enabled here; EndOfDayDisplay
                // reverses all four settings.
                downTickColorToolStripMenuItem.Enabled = false;
                upTickColorToolStripMenuItem.Enabled = false;
                realTimeModeToolStripMenuItem.Enabled = true;
                realTimeModeToolStripMenuItem1.Enabled = true;
                stylesToolStripMenuItem.Visible = false;

                // graph
                m_stockchart.IgnoreSeriesLengthErrors = true;
                // Every series is removed first, so the panel indexes returned by AddChartPanel
                // below start from a fresh layout.
                m_stockchart.RemoveAllSeries();
                // The panel indexes are reset to -1. Only pv and pl are reassigned in this method,
                // so pu stays -1 in intraday mode.
                pv = pl = pu = -1;
                index = under = price = null;
                // Uses the same value that InsertTestData assigns to these three fields.
                d_Index = d_LTPrice = d_Under = -9.87654321E+8;
                // Each of the four pairs (initial and live, for scrip and for index) is
                // unsubscribed and emptied before its record is refilled below. The RequestReply
                // and Subscribe calls come only after the records hold the new instrument.
                m_InitialRecUpdater.UnSubscribe();
                m_InitialRecord.ResetContent();
                m_recUpdater.UnSubscribe();
                m_record.ResetContent();
                m_InitialIndexRecUpdater.UnSubscribe();
                m_InitialIndexRecord.ResetContent();
                m_recIndexUpdater.UnSubscribe();
                m_indexRecord.ResetContent();

                // The under updater is only unsubscribed here; nothing in this method subscribes
                // it again.
                m_underUpdater.UnSubscribe();
                // Add the bench mark series
                pv = m_stockchart.AddChartPanel();
                // The benchmark series is named m_Index plus "-Bench mark". The colour, weight and
                // visibility calls must use exactly the same string to reach it.
                m_stockchart.AddSeries(m_Index + "-Bench mark", STOCKCHARTXLib.SeriesType.CUSTOM, pv);
                m_stockchart.set_SeriesColor(m_Index + "-Bench mark", ColorTranslator.ToOle(Color.Red));
                m_stockchart.set_SeriesWeight(m_Index + "-Bench mark", 2);

                // Both index records are typed "Index" and keyed by m_IndexExg and m_Index; the
                // scrip records below use "Scrip" with m_Exchange.
                m_indexRecord.m_recordType = "Index";
                m_indexRecord.p_Exchange = m_IndexExg;
                m_indexRecord.p_strName = m_Index;

                m_InitialIndexRecord.m_recordType = "Index";
                m_InitialIndexRecord.p_Exchange = m_IndexExg;
                m_InitialIndexRecord.p_strName = m_Index;

                // Add the intraday price panel
                pl = m_stockchart.AddChartPanel();
                // The price series name embeds the chart Symbol, so for Symbol "ABC" it is "Last
                // Traded Price---ABC"; the later calls rebuild the same string.
                m_stockchart.AddSeries("Last Traded Price---" + m_stockchart.Symbol, STOCKCHARTXLib.SeriesType.CUSTOM, pl);
                m_stockchart.set_SeriesColor("Last Traded Price---" + m_stockchart.Symbol, ColorTranslator.ToOle(Color.Blue));
                m_stockchart.set_SeriesWeight("Last Traded Price---" + m_stockchart.Symbol, 2);

                if (chbBenchMark.Checked)
                {
                    // With the benchmark shown, the price panel's top edge moves to 30% of the
                    // chart height and leaves the upper area to the benchmark panel. For example,
                    // a height of 600 gives Y1 = 180. Without the benchmark, the top is 1 and the
                    // benchmark series is hidden.
                    m_stockchart.set_PanelY1(pl, (int)((double)m_stockchart.Height * 0.3));
                    m_stockchart.set_SeriesVisible(m_Index + "-Bench mark", true);
                }
                else
                {
                    m_stockchart.set_PanelY1(pl, 1);
                    m_stockchart.set_SeriesVisible(m_Index + "-Bench mark", false);
                }

                // Reserves 100 pixels on the right for real-time drawing; EndOfDayDisplay sets
                // this back to 0.
                m_stockchart.RightDrawingSpacePixels = 100;
                m_stockchart.RealTimeXLabels = true;
                realTimeModeToolStripMenuItem.Checked = true;
                realTimeModeToolStripMenuItem1.Checked = true;

                m_stockchart.Update();

                // The live record and the initial record get identical name, series, type and
                // exchange, so the initial reply and the live updates describe the same scrip.
                m_record.p_strName = m_Symbol;
                m_record.p_strSeries = m_Series;
                m_record.m_recordType = "Scrip";
                m_record.p_Exchange = m_Exchange;

                m_InitialRecord.p_strName = m_Symbol;
                m_InitialRecord.p_strSeries = m_Series;
                m_InitialRecord.m_recordType = "Scrip";
                m_InitialRecord.p_Exchange = m_Exchange;
                // If m_Exchange is not registered, the method stops here. The new series exist,
                // every updater is unsubscribed, and no request is sent.
                if (MdiTrading.CurrentExchanges.ContainsKey(m_Exchange))
                {
                    exh = MdiTrading.CurrentExchanges[m_Exchange];
                }
                else
                {
                    return;
                }
                // Expiry, instrument type, strike and option type are copied only for FO
                // exchanges; for other types, these fields keep whatever ResetContent left.
                if (exh.SetGetExgType.Equals(ExchangeHelper.FO))
                {
                    m_record.p_expDate = m_ExpDate;
                    m_record.p_instType = m_InstType;
                    m_record.p_strikePrice = m_Strike;
                    m_record.p_optType = m_OptType;

                    m_InitialRecord.p_expDate = m_ExpDate;
                    m_InitialRecord.p_instType = m_InstType;
                    m_InitialRecord.p_strikePrice = m_Strike;
                    m_InitialRecord.p_optType = m_OptType;
                }

                //Making b_InitialData false before Requesting for Initial Reply For Scrip and Index
                myTimer = new System.Windows.Forms.Timer();
                // A new timer is created on each call, and its tick handler stops it after the
                // first tick. Setting b_InitialData to false after Start is fine because a
                // WinForms timer ticks on the UI thread, so the tick cannot fire before this
                // synchronous method returns.
                myTimer.Tick += new EventHandler(myTimer_Tick);
                myTimer.Interval = 1000;
                myTimer.Start();
                b_InitialData = false;
                // Both records are passed by ref with the "FD" argument: GetChartRIC fills the
                // initial record and GetRIC fills the live one. The one-off reply is requested
                // before the live subscription starts.
                exh.GetChartRIC(ref m_InitialRecord, "FD");
                exh.GetRIC(ref m_record, "FD");
                m_InitialRecUpdater.RequestReply("");
                m_recUpdater.Subscribe();



                // The index records get RICs only when m_IndexExg is registered; cmgargs is the
                // field that LoadCMSymbol also assigns. The reply request and subscription after
                // this block run whether or not the lookup succeeded.
                if (MdiTrading.CurrentExchanges.ContainsKey(m_IndexExg))
                {
                    cmgargs = MdiTrading.CurrentExchanges[m_IndexExg];
                    cmgargs.GetChartRIC(ref m_InitialIndexRecord, "IX");
                    // This is a static call taking only the record, unlike the instance
                    // GetChartRIC call just above.
                    ExchangeHelper.GetRIC(ref m_indexRecord);
                }

                m_InitialIndexRecUpdater.RequestReply("");
                m_recIndexUpdater.Subscribe();
            }
            catch
            {
                // Re-enabling Refresh lets the user rebuild the chart with showChart after a
                // failed setup.
                btnRefresh.Enabled = true;
            }
        }

        /// <summary>
        /// This one-shot handler stops the timer on its first tick and marks the initial-data phase
        /// as finished. IntraDayDisplay sets b_InitialData back to false each time it builds a
        /// chart.
        /// </summary>
        void myTimer_Tick(object sender, EventArgs e)
        {
            myTimer.Stop();
            b_InitialData = true;
        }

        #endregion


        #region EOD

        /// <summary>
        /// EOD display priopertizes
        /// </summary>
        private void EndOfDayDisplay()
        {
            // Same error pattern as the intraday path: any exception only re-enables the refresh
            // button.
            try
            {
                ncount = 0;
                // clear & reset the graph, index, price...
                m_stockchart.RemoveAllSeries();
                // The zoom state, update counter and server-error flag are cleared before a new
                // end-of-day request.
                isZoom = false;
                updateCount = 0;
                serverError = false;

                // Rejects a range whose start is not strictly before its end, or whose end is
                // later than now; equal dates are rejected too. The series were already removed
                // above, so the chart stays empty after the message.
                if ((fromdateTimePicker.Value >= todateTimePicker.Value) || (todateTimePicker.Value > DateTime.Now))
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message74"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    return;
                }

                // Both bounds are stored as year-month-day strings in the to and from fields and
                // passed to the web service call below.
                to = todateTimePicker.Value.ToString("yyyy-MM-dd");
                from = fromdateTimePicker.Value.ToString("yyyy-MM-dd");


                // three panels: bench mark OHLC, OHLC and volume
                // First the bench mark OHLC panel
                pu = m_stockchart.AddChartPanel();
                // Adds four benchmark series on panel pu, named m_Index plus "-Bench mark" and a
                // .open, .high, .low or .close suffix. Only the .close series has its visibility
                // switched below.
                m_stockchart.AddSeries(m_Index + "-Bench mark.open", STOCKCHARTXLib.SeriesType.OHLC, pu);
                m_stockchart.AddSeries(m_Index + "-Bench mark.high", STOCKCHARTXLib.SeriesType.OHLC, pu);
                m_stockchart.AddSeries(m_Index + "-Bench mark.low", STOCKCHARTXLib.SeriesType.OHLC, pu);
                m_stockchart.AddSeries(m_Index + "-Bench mark.close", STOCKCHARTXLib.SeriesType.OHLC, pu);
                m_stockchart.set_SeriesColor(m_Index + ".close", ColorTranslator.ToOle(Color.Black));

                // Then the OHLC panel
                pl = m_stockchart.AddChartPanel();
                // Adds the instrument's four OHLC series on panel pl, named by chart Symbol plus a
                // suffix; the close series is drawn in black.
                m_stockchart.AddSeries(m_stockchart.Symbol + ".open", STOCKCHARTXLib.SeriesType.OHLC, pl);
                m_stockchart.AddSeries(m_stockchart.Symbol + ".high", STOCKCHARTXLib.SeriesType.OHLC, pl);
                m_stockchart.AddSeries(m_stockchart.Symbol + ".low", STOCKCHARTXLib.SeriesType.OHLC, pl);
                m_stockchart.AddSeries(m_stockchart.Symbol + ".close", STOCKCHARTXLib.SeriesType.OHLC, pl);
                m_stockchart.set_SeriesColor(m_stockchart.Symbol + ".close", ColorTranslator.ToOle(Color.Black));

                // Now the volume part
                pv = m_stockchart.AddChartPanel();
                // Volume is a histogram on panel pv, drawn in blue with weight 5.
                m_stockchart.AddSeries(m_stockchart.Symbol + ".volume", STOCKCHARTXLib.SeriesType.HISTOGRAM, pv);
                m_stockchart.set_SeriesColor(m_stockchart.Symbol + ".volume", ColorTranslator.ToOle(Color.Blue));
                m_stockchart.set_SeriesWeight(m_stockchart.Symbol + ".volume", 5);

                // volume panel starts at 70% of the height
                m_stockchart.set_PanelY1(pv, (int)((double)m_stockchart.Height * 0.7));

                // The 30% and 70% splits stack the three panels. With a height of 1000, the
                // benchmark takes 0–300, price 300–700 and volume 700 onward; without the
                // benchmark, price starts at 0.
                if (chbBenchMark.Checked)
                {
                    m_stockchart.set_PanelY1( pl , (int)((double)m_stockchart.Height * 0.3));
                    m_stockchart.set_SeriesVisible(m_Index + "-Bench mark.close", true);
                }
                else
                {
                    m_stockchart.set_PanelY1( pl , 0);
                    m_stockchart.set_SeriesVisible(m_Index + "-Bench mark.close", false);
                }
                // The layout is applied before the asynchronous call, so the empty panels are
                // drawn first.
                m_stockchart.Update();

                // call the webservice
                websum.getScripEODAsync(m_Exchange, from, to, m_scripcode, "");
                // getScripEODAsync returns without waiting, so the series are still empty when
                // this method ends and are filled when the call completes. The logged URL is the
                // proxy's current Url.
                MdiTrading.pLogger.WriteLine(Logging.LogType.FILE, "Web service url:" + websum.Url);

                // Shows the analysis menus that IntraDayDisplay hides, and turns off real-time
                // labels and the real-time menu items, since end-of-day data is static.
                technicalAnalysisToolStripMenuItem.Visible = true;
                technicalAnalysisToolStripMenuItem1.Visible = true;
                addedIndicatorsToolStripMenuItem.Visible = true;
                // For EOD, Realtime is OFF
                m_stockchart.RealTimeXLabels = false;
                realTimeModeToolStripMenuItem.Enabled = false;
                realTimeModeToolStripMenuItem1.Enabled = false;
                upTickColorToolStripMenuItem.Enabled = true;
                downTickColorToolStripMenuItem.Enabled = true;
                stylesToolStripMenuItem.Visible = true;
                priceStyleToolStripMenuItem.Visible = true;
                tironeLevelsToolStripMenuItem.Visible = true;
                tironeLevelsToolStripMenuItem1.Visible = true;
                quadrantLinesToolStripMenuItem.Visible = true;
                quadrantLinesToolStripMenuItem1.Visible = true;
                raffRegressionToolStripMenuItem.Visible = true;
                raffRegressionToolStripMenuItem1.Visible = true;
                errorChannelsToolStripMenuItem.Visible = true;
                errorChannelsToolStripMenuItem1.Visible = true;
                priceStyleToolStripMenuItem1.Visible = true;
                priceStyleToolStripMenuItem.Visible = true;
                // No right-side drawing space in end-of-day mode, in contrast to the 100 pixels
                // used intraday.
                m_stockchart.RightDrawingSpacePixels = 0;
            }
            catch
            {
                btnRefresh.Enabled = true;
            }
        }

        #endregion



        /// <summary>
        /// Applies the chart's default appearance: colours, gradient, grids, titles, separators and
        /// scale. Each chart property that has a menu item is paired with setting that item's check
        /// mark, so the menus match the chart.
        /// </summary>
        private void InsertTestData()
        {
            // set some properties

            m_stockchart.HorizontalSeparatorColor = Color.Black;
            m_stockchart.DisplayTitles = true;
            // Sets YScaleMinTick to 0.1 on the chart.
            m_stockchart.YScaleMinTick = 0.1;
            m_stockchart.ScaleAlignment = 1;
            displayTitlesToolStripMenuItem.Checked = true;
            m_stockchart.UpColor = Color.CornflowerBlue;
            m_stockchart.DownColor = Color.Tomato;
            m_stockchart.DisplayInfoText = true;
            m_stockchart.ChartBackColor = Color.Wheat;
            m_stockchart.ChartForeColor = Color.Black;
            m_stockchart.HorizontalSeparators = true;
            panelSeparatorsToolStripMenuItem.Checked = true;
            m_stockchart.DisplayTitleBorder = false;
            m_stockchart.ShowRecordsForXLabels = false;

            m_stockchart.XGrid = true;
            showXGridToolStripMenuItem.Checked = true;
            m_stockchart.YGrid = true;
            showYGridToolStripMenuItem.Checked = true;
            // Uses the same value IntraDayDisplay assigns when it resets a chart.
            d_Index = d_LTPrice = d_Under = -9.87654321E+8;

            // Additional
            m_stockchart.VolumePostfixLetter = "Lacs";
            // Sets the chart background gradient, with LightCyan at the bottom and LemonChiffon at
            // the top.
            m_stockchart.BackGradientBottom = Color.LightCyan;
            m_stockchart.BackGradientTop = Color.LemonChiffon;

            m_stockchart.Update();
        }



        #region combobox events
        /// <summary>
        /// Fills cmbSymbol from the selected exchange's helper and selects the first entry. The
        /// helper is kept in the cmgargs field, which IntraDayDisplay also assigns. It does nothing
        /// when no exchange is selected or the name is not registered.
        /// </summary>
        public void LoadCMSymbol()
        {
            if (cmbExchange.SelectedItem != null)
            {
                string cmg = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(cmg))
                {
                    cmgargs = MdiTrading.CurrentExchanges[cmg];
                }
                else
                {
                    return;
                }
                // The list is cleared before SetAllSymbols receives the combo by ref and adds the
                // symbols.
                cmbSymbol.Items.Clear();
                cmgargs.SetAllSymbols(ref this.cmbSymbol);
                if (cmbSymbol.Items.Count > 0)
                {
                    cmbSymbol.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// Requires selected items in both cmbExchange and cmbSymbol, since the ToString calls
        /// throw on null. Its caller in this file checks only the symbol.
        /// </summary>
        private void LoadSeries()
        {
            ExchangeHelper exchArgs;

            string exchange = cmbExchange.SelectedItem.ToString();
            string scripname = cmbSymbol.SelectedItem.ToString();
            if (MdiTrading.CurrentExchanges.ContainsKey(exchange))
            {
                exchArgs = MdiTrading.CurrentExchanges[exchange];
            }
            else
            {
                return;
            }


            // GetSeriesCombo receives cmbSeries by ref and fills it for the named scrip.
            exchArgs.GetSeriesCombo(ref cmbSeries, scripname);
        }

        /// <summary>
        /// Clears the symbol, date and strike combos even when no instrument type is selected. With
        /// a type selected, it reloads symbols for that type and selects the first one.
        /// </summary>
        public void LoadSymbol()
        {
            cmbSymbol.Items.Clear();
            cmbSymbol.Text = "";
            cmbDate.Items.Clear();
            cmbStrike.Items.Clear();

            if (cmbInstType.SelectedItem != null)
            {
                ExchangeHelper exchArgs;

                string exchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(exchange))
                {
                    exchArgs = MdiTrading.CurrentExchanges[exchange];
                }
                else
                {
                    return;
                }


                // a_SymList is a field filled by ref and reused across calls; its contents are
                // copied into the combo item by item.
                exchArgs.GetSymbolList(cmbInstType.SelectedItem.ToString(), ref a_SymList);
                foreach (string symbol in a_SymList)
                {
                    cmbSymbol.Items.Add(symbol);
                }

                // Setting SelectedIndex in code raises SelectedIndexChanged just as a user choice
                // does, so the symbol's dependent lists can reload from here.
                if (cmbSymbol.Items.Count > 0)
                    cmbSymbol.SelectedIndex = 0;

                if (cmbSymbol.Items.Count > 0)
                    cmbSymbol.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Reloads the expiry list for the selected symbol and instrument type and selects the
        /// first date. The date list stays empty when either is unselected.
        /// </summary>
        public void LoadDates()
        {
            cmbDate.Items.Clear();

            if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null)
            {
                ExchangeHelper exchArgs;
                string exchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(exchange))
                {
                    exchArgs = MdiTrading.CurrentExchanges[exchange];
                }
                else
                {
                    return;
                }



                // The dates come back by ref in the a_DateList field, in the order the helper
                // provides.
                exchArgs.GetDates(cmbSymbol.SelectedItem.ToString(), cmbInstType.SelectedItem.ToString(), ref a_DateList);
                foreach (string date in a_DateList)
                {
                    cmbDate.Items.Add(date);
                }
                if (cmbDate.Items.Count > 0)
                    cmbDate.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Enables and clears the strike combo, then reloads it only when type, symbol and a
        /// non-empty date are all selected.
        /// </summary>
        public void LoadStrikePrice()
        {
            cmbStrike.Enabled = true;
            cmbStrike.Items.Clear();
            ExchangeHelper exchArgs;
            List<double> strikes = new List<double>();
            if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null && cmbDate.SelectedItem != null && (!cmbDate.SelectedItem.Equals("")))
            {

                string exchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(exchange))
                {
                    exchArgs = MdiTrading.CurrentExchanges[exchange];
                }
                else
                {
                    return;
                }

                strikes.Clear();

                exchArgs.GetStrikes(cmbSymbol.SelectedItem.ToString(), cmbInstType.SelectedItem.ToString(), cmbDate.SelectedItem.ToString(), ref a_strikeList);
                foreach (string item in a_strikeList)
                {
                    strikes.Add(Convert.ToDouble(item));
                }
                strikes.Sort();
                foreach (double strike in strikes)
                {
                    double val = (double)strike;
                    // Shows each strike in the double's default format, so "950.00" becomes "950".
                    cmbStrike.Items.Add(val.ToString());
                }
                if (cmbStrike.Items.Count > 0)
                    cmbStrike.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Clears all dependent combos, then sets which ones are usable from the type's prefix. A
        /// type starting with "OPT" enables date, strike and option type and offers four option
        /// codes. "FUT" disables strike and option type, and any other type disables date, strike
        /// and option type.
        /// </summary>
        private void cmbInstType_SelectionChangeCommitted(object sender, EventArgs e)
        {
            if (cmbInstType.SelectedItem != null)
            {
                this.cmbSymbol.SelectedIndex = -1;
                this.cmbSymbol.Items.Clear();
                this.cmbDate.SelectedIndex = -1;
                this.cmbDate.Items.Clear();
                this.cmbStrike.SelectedIndex = -1;
                this.cmbStrike.Items.Clear();
                this.cmbOptType.SelectedIndex = -1;
                this.cmbOptType.Items.Clear();

                cmbOptType.Enabled = true;
                cmbStrike.Enabled = true;
                cmbDate.Enabled = true;

                if (cmbInstType.SelectedItem.ToString().StartsWith("OPT"))
                {
                    cmbStrike.Enabled = true;
                    cmbOptType.Enabled = true;
                    cmbOptType.SelectedIndex = -1;
                    cmbOptType.Items.Clear();
                    cmbOptType.Items.Add("CE");
                    cmbOptType.Items.Add("PE");
                    cmbOptType.Items.Add("CA");
                    cmbOptType.Items.Add("PA");
                }
                else if (cmbInstType.SelectedItem.ToString().StartsWith("FUT"))
                {
                    cmbOptType.Enabled = false;
                    cmbStrike.Enabled = false;
                }
                else
                {
                    cmbDate.Enabled = false;
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                }

                if (cmbInstType.SelectedItem != null)
                {
                    // Symbols reload after the enable states are set. The option type is then left
                    // unselected, even though the symbol selection inside LoadSymbol can run
                    // further handlers.
                    LoadSymbol();
                    this.cmbOptType.SelectedIndex = -1;
                }
            }
        }

        /// <summary>
        /// Branches on the exchange type. For FO, it clears date, strike and option type and
        /// reloads the dates. For CM, it resolves the selected symbol and its series into a scrip
        /// code and shows that code in cmbScripcode. It requires a selected exchange.
        /// </summary>
        private void cmbSymbol_SelectionChangeCommitted(object sender, EventArgs e)
        {
            ExchangeHelper exchArgs;

            string exchange = cmbExchange.SelectedItem.ToString();
            if (MdiTrading.CurrentExchanges.ContainsKey(exchange))
            {
                exchArgs = MdiTrading.CurrentExchanges[exchange];
            }
            else
            {
                return;
            }


            if (exchArgs.SetGetExgType.Equals(ExchangeHelper.FO))
            {
                this.cmbDate.SelectedIndex = -1;
                this.cmbDate.Items.Clear();
                this.cmbStrike.SelectedIndex = -1;
                this.cmbStrike.Items.Clear();
                this.cmbOptType.SelectedIndex = -1;
                if (this.cmbInstType.SelectedItem != null && this.cmbSymbol.SelectedItem != null)
                    LoadDates();
            }
            else if (exchArgs.SetGetExgType.Equals(ExchangeHelper.CM))
            {
                String scripcode = String.Empty;
                SelectedSymbol selSymbol = new SelectedSymbol();
                if (cmbSymbol.SelectedItem != null)
                {
                    selSymbol.strSymbol = cmbSymbol.SelectedItem.ToString();
                    LoadSeries();
                    // Relies on LoadSeries having left an item selected in cmbSeries; ToString
                    // throws if none is selected.
                    selSymbol.strSeries = cmbSeries.SelectedItem.ToString();
                    scripcode = exchArgs.GetScripCode(selSymbol);
                    cmbScripcode.Text = scripcode;
                }

                if (cmbSymbol.SelectedItem != null)
                {
                    LoadSeries();
                }

            }
        }

        /// <summary>
        /// Clears the strike list and option type. Strikes reload only for types starting with
        /// "OPT", so a futures selection keeps an empty strike list.
        /// </summary>
        private void cmbDate_SelectionChangeCommitted(object sender, EventArgs e)
        {
            this.cmbStrike.SelectedIndex = -1;
            this.cmbStrike.Items.Clear();
            this.cmbOptType.SelectedIndex = -1;
            if (this.cmbInstType.SelectedItem != null && this.cmbSymbol.SelectedItem != null && this.cmbInstType.SelectedItem.ToString().StartsWith("OPT"))
                this.LoadStrikePrice();
        }

        /// <summary>
        /// Forwards to the committed handler only for FO exchanges. For CM exchanges, a change of
        /// instrument type has no effect here. The null sender and args are not used by the target.
        /// </summary>
        private void cmbInstType_SelectedIndexChanged(object sender, EventArgs e)
        {
            ExchangeHelper exchArgs;
            if (cmbExchange.SelectedItem != null)
            {
                string exchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(exchange))
                {
                    exchArgs = MdiTrading.CurrentExchanges[exchange];
                }
                else
                {
                    return;
                }
            }
            else
            {
                return;
            }

            if (exchArgs.SetGetExgType.Equals(ExchangeHelper.FO))
                if (this.cmbInstType.SelectedItem != null)
                    cmbInstType_SelectionChangeCommitted(null, null);
        }

        /// <summary>
        /// Forwards only when a non-empty item is selected. Clearing the list or selecting an empty
        /// entry does not restart the symbol cascade.
        /// </summary>
        private void cmbSymbol_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbSymbol.SelectedItem != null && (!cmbSymbol.SelectedItem.Equals("")))
                this.cmbSymbol_SelectionChangeCommitted(sender, e);
        }

        /// <summary>
        /// On Return, selects the first item beginning with the typed text; FindString is a
        /// case-insensitive prefix search and returns -1 when nothing matches. It shows the chart
        /// only if a symbol is selected.
        /// </summary>
        private void cmbScripcode_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                cmbScripcode.SelectedIndex = cmbScripcode.FindString(cmbScripcode.Text);
                if (cmbSymbol.SelectedItem != null)
                {
                    showChart();
                }
            }
            // Any other key except Escape, F5 and F6 opens the closed list when it has items;
            // every KeyDown handler below repeats this rule for its own combo.
            if (!((e.KeyCode == Keys.Escape)) && !(e.KeyCode == Keys.F5) && !(e.KeyCode == Keys.F6) && ((cmbScripcode.Items.Count) > 0 && !(cmbScripcode.DroppedDown) && !(e.KeyCode == Keys.Return)))
                cmbScripcode.DroppedDown = true;
        }

        private void cmbScripcode_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only digits and control characters such as Backspace reach the scrip code box.
            if (!char.IsDigit(e.KeyChar) && !char.IsControl(e.KeyChar))
            {
                e.Handled = true;
            }
        }

        private void cmbSymbol_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // Unlike the other KeyDown handlers, this one calls showChart even when FindString
                // finds no match, then refreshes the chart.
                cmbSymbol.SelectedIndex = cmbSymbol.FindString(cmbSymbol.Text);
                showChart();
                m_stockchart.Refresh();
            }
            if (!((e.KeyCode == Keys.Escape)) && !(e.KeyCode == Keys.F5) && !(e.KeyCode == Keys.F6) && ((cmbSymbol.Items.Count) > 0 && !(cmbSymbol.DroppedDown) && !(e.KeyCode == Keys.Return)))
                cmbSymbol.DroppedDown = true;
        }

        private void cmbDate_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return && cmbSymbol.SelectedItem != null)
            {
                // Return shows the chart for the current selection only when a symbol is selected.
                showChart();
            }

            if (!((e.KeyCode == Keys.Escape)) && !(e.KeyCode == Keys.F5) && !(e.KeyCode == Keys.F6) && ((cmbDate.Items.Count) > 0 && !(cmbDate.DroppedDown) && !(e.KeyCode == Keys.Return)))
                cmbDate.DroppedDown = true;
        }

        private void cmbStrike_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // Matches the typed strike by prefix before showing the chart.
                cmbStrike.SelectedIndex = cmbStrike.FindString(cmbStrike.Text);
                if (cmbSymbol.SelectedItem != null)
                {
                    showChart();
                }
            }
            if (!((e.KeyCode == Keys.Escape)) && !(e.KeyCode == Keys.F5) && !(e.KeyCode == Keys.F6) && ((cmbStrike.Items.Count) > 0 && !(cmbStrike.DroppedDown) && !(e.KeyCode == Keys.Return)))
                cmbStrike.DroppedDown = true;
        }

        private void cmbStrike_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Digits, control keys and '.' are accepted, so a strike such as "1050.5" can be
            // typed.
            if (!char.IsDigit(e.KeyChar) && !char.IsControl(e.KeyChar))
            {
                if (!(e.KeyChar.Equals('.')))
                    e.Handled = true;
            }
        }

        private void cmbSeries_KeyDown(object sender, KeyEventArgs e)
        {

            // Return shows the chart when a symbol is selected.
            if (e.KeyCode == Keys.Return && cmbSymbol.SelectedItem != null)
            {
                showChart();
            }

            if (!((e.KeyCode == Keys.Escape)) && !(e.KeyCode == Keys.F5) && !(e.KeyCode == Keys.F6) && ((cmbSeries.Items.Count) > 0 && !(cmbSeries.DroppedDown) && !(e.KeyCode == Keys.Return)))
                cmbSeries.DroppedDown = true;
        }

        private void cmbInstType_KeyDown(object sender, KeyEventArgs e)
        {
            // Return shows the chart when a symbol is selected.
            if (e.KeyCode == Keys.Return && cmbSymbol.SelectedItem != null)
            {
                showChart();
            }
            if (!((e.KeyCode == Keys.Escape)) && !(e.KeyCode == Keys.F5) && !(e.KeyCode == Keys.F6) && ((cmbInstType.Items.Count) > 0 && !(cmbInstType.DroppedDown) && !(e.KeyCode == Keys.Return)))
                cmbInstType.DroppedDown = true;
        }

        private void cmbSymbol_TextChanged(object sender, EventArgs e)
        {
            // The caret position is saved before the text is reassigned, because assigning Text
            // moves the caret. Typing "ab" shows "AB" with the caret still after the second
            // letter.
            ComboBox combo = (ComboBox)sender;
            int pos = combo.SelectionStart;
            combo.Text = combo.Text.ToUpper();
            combo.SelectionStart = pos;
        }

        /// <summary>
        /// Fills the instrument types from the exchange's segments. If no exchange is selected or
        /// it is not registered, the existing list is left untouched.
        /// </summary>
        public void addInstrumentType()
        {
            ExchangeHelper exchArgs = null;
            string exchange = null;
            if (this.cmbExchange.SelectedItem != null)
            {
                exchange = this.cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(exchange))
                {
                    exchArgs = MdiTrading.CurrentExchanges[exchange];

                    this.cmbInstType.Items.Clear();
                    foreach (string str in exchArgs.SetGetSegments)
                    {
                        this.cmbInstType.Items.Add(str);
                    }
                }
            }
        }

        private void cmbExchange_SelectionChangeCommitted(object sender, EventArgs e)
        {

            if (cmbExchange.SelectedItem != null)
            {
                ExchangeHelper exchArgs;
                string exchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(exchange))
                {
                    exchArgs = MdiTrading.CurrentExchanges[exchange];
                }
                else
                {
                    return;
                }
                if (exchArgs.SetGetExgType.Equals(ExchangeHelper.CM))
                {
                    // indexhelp changes only when the dictionary has an entry for this exchange;
                    // otherwise, it keeps its previous value.
                    if (ExchangeHelper.IndexHelpDictionary.ContainsKey(exchange))
                    {
                        indexhelp = ExchangeHelper.IndexHelpDictionary[exchange];
                    }
                    // CM exchanges trade by series and scrip code, so the derivative combos are
                    // cleared and disabled, and series and scrip code are enabled.
                    this.cmbInstType.SelectedIndex = -1;
                    this.cmbSymbol.Items.Clear();
                    this.cmbSymbol.Text = "";
                    this.cmbDate.Items.Clear();
                    this.cmbDate.Text = "";
                    this.cmbStrike.Items.Clear();
                    this.cmbStrike.Text = "";
                    this.cmbOptType.SelectedIndex = -1;
                    this.cmbInstType.Enabled = false;
                    this.cmbDate.Enabled = false;
                    this.cmbStrike.Enabled = false;
                    this.cmbOptType.Enabled = false;

                    this.cmbSeries.Items.Clear();
                    this.cmbSeries.Text = "";
                    this.cmbSeries.Enabled = true;
                    this.cmbScripcode.Items.Clear();
                    this.cmbScripcode.Text = "";
                    this.cmbScripcode.Enabled = true;

                    // Scrip codes are filled before LoadCMSymbol selects the first symbol, so that
                    // selection can write its code into a filled combo.
                    exchArgs.SetScripCodeCombo(ref cmbScripcode);
                    LoadCMSymbol();
                    this.cmbSymbol.Focus();
                }
                else
                {
                    // For derivative exchanges, the type and date combos are enabled and the
                    // series and scrip-code combos are cleared and disabled.
                    this.cmbInstType.Items.Clear();
                    this.cmbInstType.Text = "";
                    this.cmbSymbol.Items.Clear();
                    this.cmbSymbol.Text = "";
                    this.cmbDate.Items.Clear();
                    this.cmbDate.Text = "";
                    this.cmbStrike.Items.Clear();
                    this.cmbStrike.Text = "";
                    this.cmbOptType.SelectedIndex = -1;
                    this.cmbInstType.Enabled = true;
                    this.cmbDate.Enabled = true;

                    this.addInstrumentType();
                    // Needs at least one segment in the list. The selection raises
                    // SelectedIndexChanged, which can drive the instrument-type cascade.
                    this.cmbInstType.SelectedIndex = 0;
                    this.cmbInstType.Focus();

                    this.cmbSeries.Items.Clear();
                    this.cmbSeries.Text = "";
                    this.cmbSeries.Enabled = false;
                    this.cmbScripcode.Items.Clear();
                    this.cmbScripcode.Text = "";
                    this.cmbScripcode.Enabled = false;
                }
            }
        }

        /// <summary>
        /// This is the reverse of the symbol path: a chosen scrip code is looked up for its symbol
        /// and series, which are written into those combos' Text.
        /// </summary>
        private void cmbScripcode_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbExchange.SelectedItem != null)
            {
                ExchangeHelper exchArgs;
                string exchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(exchange))
                {
                    exchArgs = MdiTrading.CurrentExchanges[exchange];
                }
                else
                {
                    return;
                }
                if (exchArgs.SetGetExgType.Equals(ExchangeHelper.CM))
                {
                    if (cmbScripcode.SelectedItem != null)
                    {
                        SelectedSymbol selSymbol = exchArgs.GetSymbolDetails(cmbScripcode.SelectedItem.ToString());
                        this.cmbSeries.Text = selSymbol.strSeries;
                        cmbSymbol.Text = selSymbol.strSymbol;
                    }
                }
            }
        }

        private void cmbExchange_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return && cmbSymbol.SelectedItem != null)
            {
                showChart();
            }

            if (!((e.KeyCode == Keys.Escape)) && !(e.KeyCode == Keys.F5) && !(e.KeyCode == Keys.F6) && ((cmbExchange.Items.Count) > 0 && !(cmbExchange.DroppedDown) && !(e.KeyCode == Keys.Return)))
                cmbExchange.DroppedDown = true;
        }

        private void cmbDate_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbDate.SelectedItem != null && (!cmbDate.SelectedItem.Equals("")))
                this.cmbDate_SelectionChangeCommitted(sender, e);
        }

        private void Combo_Leave(object sender, EventArgs e)
        {
            // On leaving a combo, the first item beginning with the text is selected, or -1 when
            // nothing matches. An exact match then replaces the prefix match, with the caret at
            // the end. With items "AB" and "ABC" and text "ABC", FindString picks "AB" first and
            // the exact check corrects it to "ABC".
            ComboBox combo = ((ComboBox)sender);

            if (combo.Items.Count > 0)
                combo.SelectedIndex = combo.FindString(combo.Text);
            if (combo.Items.Contains(combo.Text))
            {
                combo.SelectedItem = combo.Text;
                combo.SelectionStart = combo.Text.Length;
            }
        }

        private void cmbExchange_Leave(object sender, EventArgs e)
        {
            // The cascade reruns only when the typed exchange differs from the one in m_record and
            // is a real list item. Leaving the box unchanged does not clear the dependent combos.
            if (m_record.p_Exchange != cmbExchange.Text)
                if (cmbExchange.Items.Contains(cmbExchange.Text))
                {
                    cmbExchange.SelectedItem = cmbExchange.Text;
                    cmbExchange_SelectionChangeCommitted(null, null);
                }
        }

        private void cmbInstType_Leave(object sender, EventArgs e)
        {
            // Skipped when the record has no instrument type (an empty string); p_instType must
            // not be null for the Equals call.
            if ((!m_record.p_instType.Equals("")) && m_record.p_instType != cmbInstType.Text)
            {
                cmbInstType.SelectedItem = cmbInstType.Text;
                cmbInstType_SelectedIndexChanged(null, null);
            }
        }

        private void cmbDate_Leave(object sender, EventArgs e)
        {
            // Same rule as the instrument type, applied to the record's expiry date.
            if ((!m_record.p_expDate.Equals("")) && m_record.p_expDate != cmbDate.Text)
            {
                cmbDate.SelectedItem = cmbDate.Text;
                cmbDate_SelectedIndexChanged(null, null);
            }
        }

        /// <summary>
        /// Rebuilds the chart for the current selection; this is also the button that the display
        /// methods re-enable after a failure.
        /// </summary>
        private void btnRefresh_Click(object sender, EventArgs e)
        {
            showChart();
        }


        #endregion combobox events
    }
}
