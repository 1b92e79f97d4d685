/*
 * Lets the user pick an instrument, takes live price and benchmark-index data from feed callbacks,
 * and plots it on a StockChartX chart. The menu handlers cover saving and loading, scales, grids,
 * line studies, symbols and colors. addSymol reads the selector combo boxes into the m_ fields,
 * resolves the scrip code, and unsubscribes and empties every record updater. The batch
 * UpdateWatch overload replaces the price, index or underlying lists and sets b_InitialData, which
 * unlocks the single-tick overload. It then posts the delegate d to the UI thread. DoUpdate
 * replots whole lists, while single ticks append one point using the shared s_price, s_index,
 * S_time1 and S_time2 values.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using STOCKCHARTXLib;
using SubscribSymbols.gclass;
using ContextMenuStrip = System.Windows.Forms.ContextMenuStrip;

namespace LorvaNor
{
    public partial class Graph : MagicForm
    {
        /// <summary>
        /// Turns the current combo-box selection into the m_ selection fields and the scrip code,
        /// then drops every subscription and record. Nothing new is subscribed here.
        /// </summary>
        public void addSymol()
        {
            // All seven fields are cleared first, so any early return below leaves them empty
            // rather than holding the previous instrument. m_IndexExg and m_Index are not cleared
            // here but are always assigned further down.
            m_Exchange = "";
            m_Symbol = "";
            m_Series = "";
            m_InstType = "";
            m_ExpDate = "";
            m_Strike = "";
            m_OptType = "";

            // A missing exchange returns silently, with no message, unlike the later checks.
            if (cmbExchange.SelectedItem != null)
            {
                m_Exchange = cmbExchange.SelectedItem.ToString();
            }
            else
            {
                return;
            }

            ExchangeHelper exchangeHelper;
            // The helper is needed for GetScripCode at the end. An exchange not in
            // CurrentExchanges also returns silently.
            if (MdiTrading.CurrentExchanges.ContainsKey(m_Exchange))
            {
                exchangeHelper = MdiTrading.CurrentExchanges[m_Exchange];
            }
            else
            {
                return;
            }

            // Each optional selector is validated only while it is enabled. A disabled selector is
            // skipped here and its field is stored as an empty string below.
            if (cmbInstType.Enabled && cmbInstType.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message60"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            if (cmbScripcode.Enabled && cmbScripcode.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message62"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            // The symbol is required whether or not its combo is enabled.
            if (cmbSymbol.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message62"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }

            if (cmbDate.Enabled && cmbDate.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message63"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            // Strike is tested through Text rather than SelectedItem, so a typed value that is not
            // in the list passes.
            if (cmbStrike.Enabled && (cmbStrike.Text == null || cmbStrike.Text == ""))
            {
                MessageBox.Show(MdiTrading.resources.GetString("message64"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            if (cmbOptType.Enabled && cmbOptType.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message65"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            if (cmbSeries.Enabled && cmbSeries.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message62"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }

            // Every enabled combo has passed its null check by now, so the SelectedItem reads
            // below cannot be null.
            m_Symbol = cmbSymbol.SelectedItem.ToString();
            if (cmbInstType.Enabled)
                m_InstType = cmbInstType.SelectedItem.ToString();
            else
                m_InstType = "";
            if (cmbDate.Enabled)
                m_ExpDate = cmbDate.SelectedItem.ToString();
            else
                m_ExpDate = "";
            if (cmbStrike.Enabled)
                m_Strike = cmbStrike.Text.ToString();
            else
                m_Strike = "";
            if (cmbOptType.Enabled)
                m_OptType = cmbOptType.SelectedItem.ToString();
            else
                m_OptType = "";
            if (cmbSeries.Enabled)
                m_Series = cmbSeries.SelectedItem.ToString();
            else
                m_Series = "";

            // The index exchange and index are optional: a disabled combo or an empty selection
            // gives an empty string, not a warning.
            if (cmbIndexExg.Enabled && cmbIndexExg.SelectedItem != null)
                m_IndexExg = cmbIndexExg.SelectedItem.ToString();
            else
                m_IndexExg = "";

            if (cmbIndex.Enabled && cmbIndex.SelectedItem != null)
                m_Index = cmbIndex.SelectedItem.ToString();
            else
                m_Index = "";

            // Only six of the fields feed the scrip-code lookup. Option type and the index fields
            // are not part of it.
            var SymbolInfo = new SelectedSymbol();
            SymbolInfo.strSymbol = m_Symbol;
            SymbolInfo.strExchange = m_Exchange;
            SymbolInfo.strExpDate = m_ExpDate;
            SymbolInfo.strStrike = m_Strike;
            SymbolInfo.strSeries = m_Series;
            SymbolInfo.strInstType = m_InstType;
            m_scripcode = exchangeHelper.GetScripCode(SymbolInfo);

            // All four updater and record pairs are handled the same way: each updater is
            // unsubscribed before its record's content is reset.
            m_InitialRecUpdater.UnSubscribe();
            m_InitialRecord.ResetContent();
            m_recUpdater.UnSubscribe();
            m_record.ResetContent();
            m_InitialIndexRecUpdater.UnSubscribe();
            m_InitialIndexRecord.ResetContent();
            m_recIndexUpdater.UnSubscribe();
            m_indexRecord.ResetContent();
        }

        /// <summary>
        /// Batch feed callback. It receives a value sequence and a matching time sequence for one
        /// record, stores them as string lists, and schedules a redraw on the UI thread.
        /// </summary>
        public override void UpdateWatch(FEAPI.Common.Field F_fldValist, FEAPI.Common.Field F_fldTrdTime, CiRecord a_rec)
        {
            // After disposal the call does nothing at all. Calling BeginInvoke on a disposed
            // control would throw.
            if (!IsDisposed)
            {
                myTimer.Stop();
                // Setting this flag lets the single-tick UpdateWatch(CiRecord) start drawing.
                b_InitialData = true;
                ArrayList fldValist = new ArrayList();
                ArrayList fldtime = new ArrayList();

                IEnumerator valist = F_fldValist.GetEnumerator();
                IEnumerator val = F_fldTrdTime.GetEnumerator();
                // Values and times are paired in lockstep, and the loop stops at the shorter
                // sequence, so both lists always get the same Count. For example, 5 values and 4
                // times give 4 entries in each list.
                while (valist.MoveNext() && val.MoveNext())
                {
                    fldValist.Add(valist.Current.ToString());
                    fldtime.Add(val.Current.ToString());
                }
                updateCount += 1;

                // The record type picks which pair of lists is replaced: "Scrip" goes to price,
                // "Index" goes to index, and any other type goes to under. The previous lists are
                // replaced, not extended.
                if (a_rec.m_recordType == "Scrip")
                {
                    price = fldValist;
                    pricetime = fldtime;
                }
                else if (a_rec.m_recordType == "Index")
                {
                    index = fldValist;
                    indextime = fldtime;
                }
                else
                {
                    under = fldValist;
                    underTime = fldtime;
                }
                ExchangeHelper exchangeHelper;
                // For an exchange not in CurrentExchanges this returns before the redraw is
                // posted, although the lists above were already replaced.
                if (MdiTrading.CurrentExchanges.ContainsKey(a_rec.p_Exchange))
                {
                    exchangeHelper = MdiTrading.CurrentExchanges[a_rec.p_Exchange];
                }
                else
                {
                    return;
                }
                // BeginInvoke queues d on the UI thread and returns at once, so the redraw runs
                // after this callback ends.
                BeginInvoke(d, new object[] {});
            }
        }

        /// <summary>
        /// Clears every series and replots the stored batch. Any parse or chart exception is
        /// swallowed, which stops plotting at that point and also skips the final Update.
        /// </summary>
        public void DoUpdate()
        {
            var prceValue = 0.0;
            double indexValue = 0;
            try
            {
                m_stockchart.ClearAllSeries();
                if (price != null && pricetime != null)
                {
                    // Benchmark mode needs a non-empty index list and the checkbox ticked. If the
                    // box is ticked but no index data has arrived, neither branch runs and the
                    // chart stays empty.
                    if (index != null && indextime != null && index.Count > 0 && chbBenchMark.Checked)
                    {
                        DateTime dt;
                        // countr takes the smaller of the two counts. For example, 10 prices and 7
                        // index values plot 7 points.
                        if (price.Count < index.Count)
                        {
                            countr = price.Count;
                        }
                        else
                        {
                            countr = index.Count;
                        }

                        int i = 0;
                        int j = 0;
                        // i and j advance together, so the price at position n is paired with the
                        // index value at position n. The time stamp comes only from pricetime.
                        while (i < countr)
                        {
                            // double.Parse and DateTime.Parse use the current culture to read the
                            // stored strings.
                            prceValue = double.Parse(price[i].ToString());
                            indexValue = double.Parse(index[j].ToString());
                            dt = DateTime.Parse(pricetime[i].ToString());
                            // When the loop ends, these shared fields hold the last plotted pair.
                            // The single-tick path then carries on from those values.
                            s_price = prceValue;
                            s_index = indexValue;
                            S_time1 = S_time2 = dt;
                            drawGraphPriceIndex(dt.ToString("HH:mm:ss"), prceValue, indexValue);
                            i++;
                            j++;
                        }
                    }
                    else if (!chbBenchMark.Checked)
                    {
                        // Without a benchmark, indexValue keeps its initial 0, so every call also
                        // appends 0 to the benchmark series.
                        for (var i = 0; i < price.Count; i++)
                        {
                            prceValue = double.Parse(price[i].ToString());
                            var dt = DateTime.Parse(pricetime[i].ToString());
                            drawGraphPriceIndex(dt.ToString("HH:mm:ss"), prceValue, indexValue);
                        }
                    }
                }
                m_stockchart.Update();
            }
            catch
            {
            }
        }


        /// <summary>
        /// Converts a time string to a chart Julian date and appends one point to the benchmark
        /// series and one to the last-traded-price series.
        /// </summary>
        public void drawGraphPriceIndex(string date, double priceVal, double indexVal)
        {
            try
            {
                if (date.Length == 0) return;
                // Strings longer than 18 characters have their first 11 and last 6 characters
                // removed. For example, a 25-character string is cut to 14 and then to 8
                // characters.
                if (date.Length > 18)
                {
                    date = date.Remove(0, 11);
                    date = date.Remove(date.Length - 6);
                }
                // A string holding only a time of day is parsed by DateTime.Parse with today's
                // date, so each point lands on the current day.
                var dt = DateTime.Parse(date);
                double julianDate = m_stockchart.ToJulianDate(dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second);
                // The series names are built from m_Index and the chart Symbol. If either changes
                // between calls, points go to a differently named series.
                m_stockchart.AppendValue(m_Index + "-Bench mark", julianDate, indexVal);
                m_stockchart.AppendValue("Last Traded Price---" + m_stockchart.Symbol, julianDate, priceVal);
            }
            catch
            {
                btnRefresh.Enabled = true;
            }
        }

        /// <summary>
        /// Index-only version of drawGraphPriceIndex. It also keeps a text log in test and
        /// refreshes the chart after each point.
        /// </summary>
        public void drawGraphIndex(string date, double indexVal)
        {
            try
            {
                if (date.Length == 0) return;
                if (date.Length > 18)
                {
                    date = date.Remove(0, 11);
                    date = date.Remove(date.Length - 6);
                }
                DateTime dt = DateTime.Parse(date);
                double julianDate = m_stockchart.ToJulianDate(dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second);
                // Each point appends a "julian value" line to test.
                test = test + julianDate + " " + indexVal + "\n";
                m_stockchart.AppendValue(m_Index + "-Bench mark", julianDate, indexVal);
                m_stockchart.Refresh();
            }
            catch
            {
                btnRefresh.Enabled = true;
            }
        }

        /// <summary>
        /// Price-only version of drawGraphPriceIndex. It refreshes the chart after each point.
        /// </summary>
        public void drawGraphPrice(string date, double priceVal)
        {
            try
            {
                if (date.Length == 0) return;
                if (date.Length > 18)
                {
                    date = date.Remove(0, 11);
                    date = date.Remove(date.Length - 6);
                }
                var dt = DateTime.Parse(date);
                double julianDate = m_stockchart.ToJulianDate(dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second);
                m_stockchart.AppendValue("Last Traded Price---" + m_stockchart.Symbol, julianDate, priceVal);
                m_stockchart.Refresh();
            }
            catch
            {
                btnRefresh.Enabled = true;
            }
        }

        /// <summary>
        /// Single-tick feed callback. It reads the trade time and last traded price fields of one
        /// record and appends the latest price and index pair to the chart.
        /// </summary>
        public override void UpdateWatch(CiRecord a_rec)
        {
            try
            {
                // Ticks are ignored until the batch overload has set b_InitialData.
                if (b_InitialData)
                {
                    DateTime dateTime;
                    CiField fldDate = a_rec.GetFieldByFid((int) FIDS.TRADE_TIME);
                    CiField fldValue = a_rec.GetFieldByFid((int) FIDS.LAST_TRADED_PRICE);
                    if (fldDate != null && fldValue != null)
                    {
                        // A tick is drawn when either field is READY. Both fields are then marked
                        // STALE so the same data is not drawn again on the next call.
                        if (fldDate.p_State == (int) FieldState.FS_READY || fldValue.p_State == (int) FieldState.FS_READY)
                        {
                            fldDate.p_State = (int) FieldState.FS_STALE;
                            fldValue.p_State = (int) FieldState.FS_STALE;
                            dateTime = DateTime.Parse(fldDate.p_Data.ToString());
                            if ((fldValue.p_Data) != null)
                            {
                                // A "Scrip" record updates s_price and S_time1, and an "Index"
                                // record updates s_index and S_time2. Other record types change
                                // neither value, but still redraw the current pair.
                                if (a_rec.m_recordType == "Scrip")
                                {
                                    // The cast needs p_Data to hold a boxed double. Anything else
                                    // throws and is swallowed by the outer catch.
                                    d_LTPrice = (double) fldValue.p_Data;
                                    dateTime = DateTime.Parse(fldDate.p_Data.ToString());
                                    S_time1 = dateTime;
                                    s_price = d_LTPrice;
                                }
                                if (a_rec.m_recordType == "Index")
                                {
                                    d_Index = (double) fldValue.p_Data;
                                    dateTime = DateTime.Parse(fldDate.p_Data.ToString());
                                    S_time2 = dateTime;
                                    s_index = d_Index;
                                }

                                // When the time text contains a space, only its second token is
                                // kept and written back into the field. For example, "A B" becomes
                                // "B".
                                string[] Timeval = fldDate.p_Data.ToString().Split(' ');
                                if (Timeval.Length > 1 && Timeval[1].Trim() != "") fldDate.p_Data = Timeval[1];


                                dateTime = DateTime.Parse(fldDate.p_Data.ToString());
                                // Both series get a point, so the one that did not tick repeats
                                // its last stored value at this time.
                                drawGraphPriceIndexs(dateTime.ToString("HH:mm:ss"), s_price, s_index);
                            }
                        }

                        // The chart is not updated while zoomed or while a line study is being
                        // drawn. Otherwise it updates even when no point was added.
                        if (!isZoom && !linestudy)
                            m_stockchart.Update();
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Same as drawGraphPriceIndex, but it appends the price point first and refreshes the
        /// chart after each call.
        /// </summary>
        private void drawGraphPriceIndexs(string date, double priceVal, double indexVal)
        {
            try
            {
                if (date.Length == 0) return;
                if (date.Length > 18)
                {
                    date = date.Remove(0, 11);
                    date = date.Remove(date.Length - 6);
                }
                var dt = DateTime.Parse(date);
                double julianDate = m_stockchart.ToJulianDate(dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second);
                m_stockchart.AppendValue("Last Traded Price---" + m_stockchart.Symbol, julianDate, priceVal);
                m_stockchart.AppendValue(m_Index + "-Bench mark", julianDate, indexVal);
                m_stockchart.Refresh();
            }
            catch
            {
                btnRefresh.Enabled = true;
            }
        }

        /// <summary>
        /// Only becoming checked acts: it enables the end-of-day controls and removes all series.
        /// Unchecking does nothing here.
        /// </summary>
        private void m_endofDay_CheckedChanged(object sender, EventArgs e)
        {
            if (m_endofDay.Checked)
            {
                tradedVolumeInEODToolStripMenuItem.Enabled = true;
                technicalAnalysisToolStripMenuItem.Enabled = true;
                technicalAnalysisToolStripMenuItem.Visible = true;
                fromdateTimePicker.Enabled = true;
                todateTimePicker.Enabled = true;
                m_stockchart.RemoveAllSeries();
            }
        }

        /// <summary>
        /// The intraday counterpart: it disables the date pickers and end-of-day menu items and
        /// removes all series when checked.
        /// </summary>
        private void m_intraDay_CheckedChanged(object sender, EventArgs e)
        {
            if (m_intraDay.Checked)
            {
                fromdateTimePicker.Enabled = false;
                todateTimePicker.Enabled = false;
                tradedVolumeInEODToolStripMenuItem.Enabled = false;
                technicalAnalysisToolStripMenuItem.Enabled = false;
                technicalAnalysisToolStripMenuItem.Visible = false;
                m_stockchart.RemoveAllSeries();
            }
        }

        /// <summary>
        /// Ticking the box enables the index selectors and shows the benchmark panel. Unticking
        /// disables them and collapses the panel.
        /// </summary>
        private void chbBenchMark_CheckedChanged(object sender, EventArgs e)
        {
            if (chbBenchMark.Checked)
            {
                cmbIndex.Enabled = true;
                cmbIndexExg.Enabled = true;
                // Setting SelectedIndex to 0 throws if cmbIndexExg has no items. When the index
                // changes, cmbIndexExg_SelectedIndexChanged refills cmbIndex.
                cmbIndexExg.SelectedIndex = 0;
                // PanelY1 of the panel in pl is set to 30% of the chart height. For a 600-pixel
                // chart that is 180.
                m_stockchart.set_PanelY1(pl, (int) (m_stockchart.Height*0.3));
                m_stockchart.set_SeriesVisible(m_Index + "-Bench mark.close", true);

                showChart();
            }
            else
            {
                cmbIndex.Enabled = false;
                cmbIndexExg.Enabled = false;

                m_stockchart.set_PanelY1(pl, 1);
                m_stockchart.set_SeriesVisible(m_Index + "-Bench mark.close", false);
            }
        }

        /// <summary>
        /// Rebuilds the index list from the selected exchange's IndexAndSubject keys and selects
        /// the first entry when there is one.
        /// </summary>
        private void cmbIndexExg_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbIndexExg.SelectedItem != null)
            {
                cmbIndex.Items.Clear();
                cmbIndex.Text = "";
                string Exchange = cmbIndexExg.SelectedItem.ToString();
                foreach (string Indexname in ExchangeHelper.IndexHelpDictionary[Exchange].IndexAndSubject.Keys)
                    cmbIndex.Items.Add(Indexname);
                if (cmbIndex.Items.Count > 0)
                    cmbIndex.SelectedIndex = 0;
            }
        }

        #region Menu item routines like Print,Labele format,Scale format.

        /// <summary>
        /// Saves the chart file and writes a details XML file next to it. The name drops the last
        /// four characters and adds "file.xml", so "trend.scf" gives "trendfile.xml".
        /// </summary>
        private void saveCharfToolStripMenuItem_Click(object sender, EventArgs e)
        {
            var save = new SaveFileDialog();
            save.Filter = @"Stock Chart Files|*.scf";
            if (save.ShowDialog() == DialogResult.OK)
            {
                string fileLocation = save.FileName;
                m_stockchart.SaveFile(fileLocation);
                XmlWriter WirteFile = XmlWriter.Create(fileLocation.Remove(fileLocation.Length - 4) + "file.xml", null);
                WirteFile.WriteStartElement("ChartDetails");
                WirteFile.WriteElementString("Exchange", cmbExchange.Text);
                WirteFile.WriteElementString("Symbol", cmbSymbol.Text.ToString());
                // Dates are written as dd-MM-yyyy, and Intraday as bool.ToString, which is "True"
                // or "False". The loader compares against "True".
                WirteFile.WriteElementString("Today", DateTime.Today.ToString("dd-MM-yyyy"));
                WirteFile.WriteElementString("From", fromdateTimePicker.Value.ToString("dd-MM-yyyy"));
                WirteFile.WriteElementString("To", todateTimePicker.Value.ToString("dd-MM-yyyy"));
                WirteFile.WriteElementString("Intraday", m_intraDay.Checked.ToString());
                WirteFile.WriteEndElement();
                WirteFile.Close();
            }
        }

        /// <summary>
        /// Opens a saved chart in a new SavedChart window and fills its description from the
        /// details XML written by the save handler.
        /// </summary>
        private void loadChartToolStripMenuItem_Click(object sender, EventArgs e)
        {
            var load = new OpenFileDialog();
            string company, SYMBOL, from, to, date, dateType;
            load.Filter = @"Stock Chart Files|*.scf";
            if (load.ShowDialog() == DialogResult.OK)
            {
                string fileLocation = load.FileName;
                var w = new SavedChart();
                w.m_stockchart1.LoadFile(fileLocation);
                // Without its details file the chart still opens, with an empty description,
                // after a message naming the file that could not be read.
                try
                {
                    XmlReader ReadFile = XmlReader.Create(fileLocation.Remove(fileLocation.Length - 4) + "file.xml");
                    // ReadElementString expects the elements in exactly the order the save handler
                    // writes them. Any other order throws and goes to the catch below.
                    ReadFile.ReadStartElement();
                    company = ReadFile.ReadElementString("Exchange");
                    SYMBOL = ReadFile.ReadElementString("Symbol");
                    date = ReadFile.ReadElementString("Today");
                    from = ReadFile.ReadElementString("From");
                    to = ReadFile.ReadElementString("To");
                    if (ReadFile.ReadElementString("Intraday").Equals("True"))
                        dateType = "IntraDay Display on " + date;
                    else
                        dateType = "EndOfDay Display  From " + from + " To " + to;
                    w.rtxtLoadedChart.Text = "Company Name- " + company + " : " + SYMBOL + "\t\t" + dateType;
                    ReadFile.Close();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message, MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                }
                // The window is shown whether or not the details were read.
                w.Show();
            }
        }

        private void printChartToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.PrintChart();
        }

        /// <summary>
        /// Empties the added-indicators menu, then calls InsertTestData and showChart, in that
        /// order.
        /// </summary>
        private void restoreToolStripMenuItem_Click(object sender, EventArgs e)
        {
            addedIndicatorsToolStripMenuItem.DropDownItems.Clear();
            InsertTestData();
            showChart();
        }

        /// <summary>
        /// Semi-log and linear act as a pair. Choosing one unchecks the other only when it was not
        /// already selected, and the clicked item always ends checked.
        /// </summary>
        private void semiLogScaleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (!semiLogScaleToolStripMenuItem.Checked)
            {
                linerScaleToolStripMenuItem.Checked = false;
                m_stockchart.ScaleType = ScaleType.SCALE_SEMILOG;
            }
            semiLogScaleToolStripMenuItem.Checked = true;
            m_stockchart.Update();
        }

        private void linerScaleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (!linerScaleToolStripMenuItem.Checked)
            {
                m_stockchart.ScaleType = ScaleType.SCALE_LINEAR;
                semiLogScaleToolStripMenuItem.Checked = false;
            }
            linerScaleToolStripMenuItem.Checked = true;
            m_stockchart.Update();
        }

        /// <summary>
        /// ScaleAlignment takes 2 for right alignment, and the left handler below sets 1.
        /// </summary>
        private void rightAlignmentToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.ScaleAlignment = 2;
            rightAlignmentToolStripMenuItem.Checked = true;
            leftAlignmentToolStripMenuItem.Checked = false;
            m_stockchart.Update();
        }

        private void leftAlignmentToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.ScaleAlignment = 1;
            leftAlignmentToolStripMenuItem.Checked = true;
            rightAlignmentToolStripMenuItem.Checked = false;
            m_stockchart.Update();
        }

        /// <summary>
        /// The chart flag and the menu check are each flipped on their own, so they match only as
        /// long as they started out matching.
        /// </summary>
        private void showXGridToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.XGrid = !m_stockchart.XGrid;
            showXGridToolStripMenuItem.Checked = !showXGridToolStripMenuItem.Checked;
            m_stockchart.Update();
        }

        private void showYGridToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.YGrid = !m_stockchart.YGrid;
            showYGridToolStripMenuItem.Checked = !showYGridToolStripMenuItem.Checked;
            m_stockchart.Update();
        }

        /// <summary>
        /// Sets the scale precision. f.closed is cleared before the prompt, and if it is set
        /// afterwards nothing changes.
        /// </summary>
        private void scaleDecimalsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            f.closed = false;
            double val = f.showDialog(MdiTrading.resources.GetString("message230"), 2);
            if (f.closed) return;
            // Values outside 0 to 4 fall back to 2, and the cast then truncates, so 3.7 becomes 3.
            if (val < 0 || val > 4) val = 2;
            m_stockchart.ScalePrecision = (int) val;
            m_stockchart.Update();
        }

        /// <summary>
        /// Real-time X labels turn record-number labels off. Two menu items mirror the real-time
        /// state and are both flipped.
        /// </summary>
        private void realTimeModeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.ShowRecordsForXLabels = false;
            m_stockchart.RealTimeXLabels = !m_stockchart.RealTimeXLabels;
            realTimeModeToolStripMenuItem.Checked = !realTimeModeToolStripMenuItem.Checked;
            realTimeModeToolStripMenuItem1.Checked = !realTimeModeToolStripMenuItem1.Checked;
            m_stockchart.Update();
        }

        /// <summary>
        /// Turning record labels on also turns real-time labels off. Turning them off leaves
        /// real-time labels as they are.
        /// </summary>
        private void showRecordsForXLabelsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (!m_stockchart.ShowRecordsForXLabels)
            {
                m_stockchart.RealTimeXLabels = false;
                realTimeModeToolStripMenuItem.Checked = false;
                m_stockchart.ShowRecordsForXLabels = true;
                showRecordsForXLabelsToolStripMenuItem.Checked = true;
            }
            else
            {
                m_stockchart.ShowRecordsForXLabels = false;
                showRecordsForXLabelsToolStripMenuItem.Checked = false;
            }
            m_stockchart.Update();
        }

        /// <summary>
        /// The separator color is reset to Lavender on every click, before the separators are
        /// toggled.
        /// </summary>
        private void panelSeparatorsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.HorizontalSeparatorColor = Color.Lavender;
            m_stockchart.HorizontalSeparators = !m_stockchart.HorizontalSeparators;
            m_stockchart.Update();
            panelSeparatorsToolStripMenuItem.Checked = !panelSeparatorsToolStripMenuItem.Checked;
        }

        private void TitleBordersToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.DisplayTitleBorder = !m_stockchart.DisplayTitleBorder;
            m_stockchart.Update();
            TitleBordersToolStripMenuItem.Checked = !TitleBordersToolStripMenuItem.Checked;
        }

        /// <summary>
        /// The title-border item is enabled only while titles are shown, following the check on
        /// displayTiltlesToolStripMenuItem.
        /// </summary>
        private void displayTitlesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.DisplayTitles = !m_stockchart.DisplayTitles;
            displayTitlesToolStripMenuItem.Checked = !displayTitlesToolStripMenuItem.Checked;
            displayTiltlesToolStripMenuItem.Checked = !displayTiltlesToolStripMenuItem.Checked;
            if (!displayTiltlesToolStripMenuItem.Checked)
            {
                TitleBordersToolStripMenuItem.Enabled = false;
            }
            else
            {
                TitleBordersToolStripMenuItem.Enabled = true;
            }
            m_stockchart.Update();
        }

        private void disToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.DisplayInfoText = !m_stockchart.DisplayInfoText;
            disToolStripMenuItem.Checked = !disToolStripMenuItem.Checked;
            displayLeftClickInfoBoxToolStripMenuItem.Checked = !displayLeftClickInfoBoxToolStripMenuItem.Checked;
            m_stockchart.Update();
        }

        #endregion

        #region Simple Menu items like Print,Zoom,Scale Labels,Gid formats.

        /// <summary>
        /// Asks for a minimum, a maximum and a series name, in that order. Closing any prompt stops
        /// the handler without changing the scale.
        /// </summary>
        private void setYScaleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            double min = 0;
            double max = 0;
            string SeriesName;
            try
            {
                f.closed = false;
                min = f.showDialog(MdiTrading.resources.GetString("message231"), 50);
                if (f.closed)
                    return;
                max = f.showDialog(MdiTrading.resources.GetString("message262"), 20);
                if (f.closed)
                    return;
                // The suggested series name depends on the end-of-day mode.
                if (m_endofDay.Checked)
                    f.textBox.Text = m_stockchart.Symbol + ".close";
                else
                    f.textBox.Text = "last traded price---" + m_stockchart.Symbol;
                SeriesName = f.show(MdiTrading.resources.GetString("message232"));
                if (f.closed)
                    return;
                var pn = m_stockchart.GetPanelBySeriesName(SeriesName);
                // A negative panel number means the chart found no series with that name, so a
                // message is shown and nothing changes.
                if (pn < 0)
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message75"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    return;
                }
                // A zero for either bound resets the panel's Y scale instead. For example, min 0
                // and max 120 reset it.
                if ((min == 0) || (max == 0))
                    m_stockchart.ResetYScale(pn);
                else
                    m_stockchart.SetYScale(pn, min, max);
            }
            catch
            {
                MessageBox.Show(MdiTrading.resources.GetString("message76"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
        }

        /// <summary>
        /// Resets the Y scale of the three panels held in pv, pl and pu, then redraws.
        /// </summary>
        private void resetYScaleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.ResetYScale(pv);
            m_stockchart.ResetYScale(pl);
            m_stockchart.ResetYScale(pu);
            m_stockchart.Update();
        }

        private void showCrossHairsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Adding a Cursor-sensitive cross-hairs.
            if (isZoom)
                m_stockchart.ResetZoom();
            m_stockchart.CrossHairs = true;
            m_stockchart.Update();
        }

        /// <summary>
        /// Toggles the end-of-day volume series. Showing it puts the panel's top edge at 70% of the
        /// chart height, so 600 pixels gives 420. Hiding it sets PanelY1 to the panel's own
        /// PanelY2, which leaves the panel with no height.
        /// </summary>
        private void tradedVolumeInEODToolStripMenuItem_Click(object sender, EventArgs e)
        {
            tradedVolumeInEODToolStripMenuItem.Checked = !tradedVolumeInEODToolStripMenuItem.Checked;
            if (tradedVolumeInEODToolStripMenuItem.Checked)
            {
                m_stockchart.set_SeriesVisible(m_stockchart.Symbol + ".volume", true);
                m_stockchart.set_PanelY1(pv, (int) (m_stockchart.Height*0.7));
            }
            else
            {
                m_stockchart.set_SeriesVisible(m_stockchart.Symbol + ".volume", false);
                m_stockchart.set_PanelY1(pv, m_stockchart.get_PanelY2(pv));
            }
        }

        #endregion

        #region Line Study Draw Methods

        /// <summary>
        /// Each line-study handler sets linestudy, which stops UpdateWatch from calling chart
        /// Update. It also takes the next lineitems value as the study id, so ids run "1", "2" and
        /// so on in click order.
        /// </summary>
        private void trendLineToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.AddUserTrendLine(LineId);
        }

        /// <summary>
        /// This handler and the ones below differ only in the StudyType passed to DrawLineStudy.
        /// The trend line above uses AddUserTrendLine instead.
        /// </summary>
        private void ellipseToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_ELLIPSE, LineId);
        }

        private void rectangleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_RECTANGLE, LineId);
        }

        private void speedLinesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_SPEED_LINES, LineId);
        }

        private void gannFanToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_GANN_FAN, LineId);
        }

        private void fibonacciArcsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_FIBONACCI_ARCS, LineId);
        }

        private void fibonacciFanToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_FIBONACCI_FAN, LineId);
        }

        private void fibonacciRetracementsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_FIBONACCI_RETRACEMENTS, LineId);
        }

        private void fibonacciToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_FIBONACCI_TIME_ZONES, LineId);
        }

        private void tironeLevelsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_RETRACEMENTS, LineId);
        }

        private void quadrantLinesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_QUADRANT_LINES, LineId);
        }

        private void raffRegressionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_REGRESSION_TREND, LineId);
        }

        private void errorChannelsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            linestudy = true;
            lineitems += 1;
            string LineId = lineitems.ToString();
            m_stockchart.DrawLineStudy(StudyType.STUDY_ERROR_CHANNEL, LineId);
        }

        #endregion

        #region Add Symbols, Colors

        private void addFileBMPSymbolToolStripMenuItem_Click(object sender, EventArgs e)
        {
            addSumbolToGraph(10, "Hai");
        }

        /// <summary>
        /// Places the Flag.bmp image from the current directory above record x, under the name "Buy
        /// " + x. For example, x = 10 gives "Buy 10".
        /// </summary>
        private void addSumbolToGraph(int x, string message)
        {
            symbolName = "Buy " + x;
            try
            {
                // The name and message are recorded before the chart placement. If the Add or the
                // placement throws, message82 is shown and the handler ends.
                symbolMessage.Add(symbolName, message);
                // The Y position is the series value at record x plus 10. End-of-day mode reads
                // the .high series and intraday mode reads the last-traded-price series. A high of
                // 250 therefore places the image at 260.
                if (m_endofDay.Checked)
                    m_stockchart.AddSymbolObjectFromFile(1, m_stockchart.GetValue(m_stockchart.Symbol + ".high", x) + 10, x, Environment.CurrentDirectory + "\\Flag.bmp", symbolName, "Buy MSFT here");
                else
                    m_stockchart.AddSymbolObjectFromFile(1, m_stockchart.GetValue("Last Traded Price---" + m_stockchart.Symbol, x) + 10, x, Environment.CurrentDirectory + "\\Flag.bmp", symbolName, "Buy MSFT here");
            }
            catch
            {
                MessageBox.Show(MdiTrading.resources.GetString("message82"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
            }
        }

        /// <summary>
        /// Each color handler presets CD1.Color to a default, calls ShowColor, and then applies
        /// whatever CD1.Color holds afterwards to the chart.
        /// </summary>
        private void foreColorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CD1.Color = Color.Black;
            CD1.ShowColor();
            m_stockchart.ChartForeColor = CD1.Color;
        }

        private void backColorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CD1.Color = Color.White;
            CD1.ShowColor();
            // The back-color handler also forces the top of the background gradient to black.
            m_stockchart.BackGradientTop = Color.Black;
            m_stockchart.ChartBackColor = CD1.Color;
        }

        private void gridColorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CD1.Color = Color.Black;
            CD1.ShowColor();
            m_stockchart.Gridcolor = CD1.Color;
        }

        private void upTickColorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CD1.Color = Color.Lime;
            CD1.ShowColor();
            m_stockchart.UpColor = CD1.Color;
        }

        #endregion
    }
}
