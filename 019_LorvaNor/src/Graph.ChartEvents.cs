/*
 * Event handlers for the Graph form's stock chart control, wired to menus, toolbar buttons and the
 * chart's own events. Click, right-click and selection events from the chart store the clicked
 * object's name and type in m_name and m_objectType, and the delete, key-up and indicator handlers
 * act on that pair. The EnumIndicator and EnumPriceStyle events fill the indicator and price-style
 * menus, and the menu handlers later turn an item's position in those menus into an Indicator or
 * PriceStyle value. Line-study drawing is a two-click sequence tracked in linestudy, clickCount,
 * clicked and studyPanel, and zooming keeps a count in zoomNo and isZoom. Most edits end with
 * m_stockchart.Update() so the chart redraws.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using STOCKCHARTXLib;
using System.Drawing.Printing;
using System.Xml.Schema;
using SubscribSymbols.gclass;
using AxMSComDlg;
using AxSTOCKCHARTXLib;


namespace LorvaNor
{
    public partial class Graph : MagicForm
    {
        #region event handlers

        /// <summary>
        /// Red is the colour set in CD1 before ShowColor runs; whatever CD1.Color holds afterwards
        /// becomes the chart's down-tick colour.
        /// </summary>
        private void downTickColorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CD1.Color = Color.Red;
            CD1.ShowColor();
            m_stockchart.DownColor = CD1.Color;
        }

        /// <summary>
        /// Asks for a series name, then a colour, and applies the colour to that series only.
        /// </summary>
        private void seriesColorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            f.closed = false;
            // The suggested series name depends on the data mode: with symbol "ABC", end-of-day
            // suggests "ABC.close", otherwise "last traded price---ABC".
            if (m_endofDay.Checked)
                f.textBox.Text = m_stockchart.Symbol + ".close";
            else
                f.textBox.Text = "last traded price---" + m_stockchart.Symbol;
            string s = f.show(MdiTrading.resources.GetString("message232"));
            // If f.closed is set after the prompt, the handler stops before any colour change.
            if (f.closed)
                return;
            CD1.Color = Color.Blue;
            CD1.ShowColor();
            // set_SeriesColor takes an OLE colour value, so the .NET Color is converted with
            // ColorTranslator.ToOle.
            m_stockchart.set_SeriesColor(s, ColorTranslator.ToOle(CD1.Color));
        }

        /// <summary>
        /// Sets the chart background gradient in two steps, top colour then bottom colour, with a
        /// prompt before each one; stopping at either prompt keeps whatever was applied up to that
        /// point.
        /// </summary>
        private void gradientTopColorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            f.closed = false;
            // The text box is hidden because these prompts only ask for confirmation, and every
            // exit path below makes it visible again and resets f.Text.
            f.textBox.Visible = false;
            f.Text = MdiTrading.resources.GetString("message233");
            f.show(MdiTrading.resources.GetString("message234"));
            if (f.closed)
            {
                f.textBox.Visible = true;
                f.Text = MdiTrading.resources.GetString("message235");
                return;
            }
            CD1.Color = Color.Black;
            CD1.ShowColor();
            m_stockchart.BackGradientTop = CD1.Color;
            // Update runs between the two steps so the new top colour is drawn before the bottom
            // colour is asked for.
            m_stockchart.Update();
            f.show(MdiTrading.resources.GetString("message236"));
            if (f.closed)
            {
                f.textBox.Visible = true;
                f.Text = "Input Box";
                return;
            }
            CD1.Color = Color.Black;
            CD1.ShowColor();
            m_stockchart.BackGradientBottom = CD1.Color;
            m_stockchart.Update();
            f.textBox.Visible = true;
            f.Text = "Input Box";
        }

        /// <summary>
        /// One chosen colour is written to both the top and bottom of the value-view gradient,
        /// giving a flat fill.
        /// </summary>
        private void gradientValueViewColorToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CD1.Color = Color.LightBlue;
            CD1.ShowColor();
            m_stockchart.ValueViewGradientTop = CD1.Color;
            m_stockchart.ValueViewGradientBottom = CD1.Color;
            m_stockchart.Update();
        }

        /// <summary>
        /// Reads a line weight from the user and applies it to the symbol's close series and the
        /// benchmark's close series.
        /// </summary>
        private void candleWickWidthToolStripMenuItem_Click(object sender, EventArgs e)
        {
            f.closed = false;
            int wickwidth = 0;
            f.textBox.Text = "1";
            try
            {
                // int.Parse throws on empty or non-numeric text, which ends in the catch block.
                wickwidth = int.Parse(f.show(MdiTrading.resources.GetString("message237")));
            }
            catch
            {
                // No error message appears when the parse failed because f.closed was set, only
                // when the text itself was bad.
                if (!f.closed)
                    MessageBox.Show(MdiTrading.resources.GetString("message78"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            if (f.closed)
                return;
            // Weights outside 1 to 5 fall back to 1 rather than being rejected: entering 8 or 0
            // applies weight 1.
            if (wickwidth < 1 || wickwidth > 5)
                wickwidth = 1;
            m_stockchart.set_SeriesWeight(m_stockchart.Symbol + ".close", wickwidth);
            // Benchmark series are named from m_Index plus "-Bench mark." and a field, so m_Index
            // "IDX" gives "IDX-Bench mark.close".
            m_stockchart.set_SeriesWeight(m_Index + "-Bench mark.close", wickwidth);
            m_stockchart.Update();
        }

        private void threeDStyleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Each of the chart flag and the two menu checks is flipped on its own, so the two
            // menu items match the chart only if all three started in step.
            m_stockchart.ThreeDStyle = !m_stockchart.ThreeDStyle;
            threeDStyleToolStripMenuItem.Checked = !threeDStyleToolStripMenuItem.Checked;
            this.threeDStyleToolStripMenuItem1.Checked =
                !this.threeDStyleToolStripMenuItem1.Checked;
            m_stockchart.Update();
        }

        /// <summary>
        /// Switches all eight price series, the symbol's and the benchmark's open, high, low and
        /// close, to StockLine and moves the check mark from the candle item to this one.
        /// </summary>
        private void standardToolStripMenuItem_Click(object sender, EventArgs e)
        {
            standardToolStripMenuItem.Checked = true;
            candleToolStripMenuItem.Checked = false;
            m_stockchart.set_SeriesType(m_Symbol + ".open", SeriesType.StockLine);
            m_stockchart.set_SeriesType(m_Symbol + ".high", SeriesType.StockLine);
            m_stockchart.set_SeriesType(m_Symbol + ".low", SeriesType.StockLine);
            m_stockchart.set_SeriesType(m_Symbol + ".close", SeriesType.StockLine);
            m_stockchart.set_SeriesType(m_Index + "-Bench mark.open",SeriesType.StockLine);
            m_stockchart.set_SeriesType(m_Index + "-Bench mark.high",SeriesType.StockLine);
            m_stockchart.set_SeriesType(m_Index + "-Bench mark.low",SeriesType.StockLine);
            m_stockchart.set_SeriesType(m_Index + "-Bench mark.close",SeriesType.StockLine);
            m_stockchart.Update();
        }

        /// <summary>
        /// Same as the standard handler but sets every one of the eight series to CandleStick.
        /// </summary>
        private void candleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            standardToolStripMenuItem.Checked = false;
            candleToolStripMenuItem.Checked = true;
            string s = m_stockchart.Symbol;
            m_stockchart.set_SeriesType(m_Symbol + ".open", SeriesType.CandleStick);
            m_stockchart.set_SeriesType(m_Symbol + ".high", SeriesType.CandleStick);
            m_stockchart.set_SeriesType(m_Symbol + ".low", SeriesType.CandleStick);
            m_stockchart.set_SeriesType(m_Symbol + ".close", SeriesType.CandleStick);
            m_stockchart.set_SeriesType(m_Index + "-Bench mark.open", SeriesType.CandleStick);
            m_stockchart.set_SeriesType(m_Index + "-Bench mark.high", SeriesType.CandleStick);
            m_stockchart.set_SeriesType(m_Index + "-Bench mark.low", SeriesType.CandleStick);
            m_stockchart.set_SeriesType(m_Index + "-Bench mark.close", SeriesType.CandleStick);
            m_stockchart.Update();
        }

        private void showWideCandlesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Toggles between widths 1 and 10; any other current width, such as 5, is treated as
            // not 1 and becomes 1.
            if (m_stockchart.BarWidth == 1)
                m_stockchart.BarWidth = 10;
            else
                m_stockchart.BarWidth = 1;
            m_stockchart.Update();
            showWideCandlesToolStripMenuItem.Checked = !showWideCandlesToolStripMenuItem.Checked;
        }

        private void displayDarvasBoxesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The stop percent is written on every toggle, on or off, before the Darvas flag
            // flips.
            m_stockchart.DarvasStopPercent = .01;
            m_stockchart.DarvasBoxes = !m_stockchart.DarvasBoxes;
            m_stockchart.Update();
            displayDarvasBoxesToolStripMenuItem.Checked = !displayDarvasBoxesToolStripMenuItem.Checked;
        }


        /// <summary>
        /// Same logic as priceStyleToolStripMenuItem_Click: clears the checks in both price-style
        /// menus, checks the entry at the clicked position in both, sets style parameters for that
        /// position, then applies the style.
        /// </summary>
        private void priceStyleToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem item = (ToolStripMenuItem)sender;
            // Clicks whose text equals the parent caption "Price Style" are ignored so only real
            // style entries change anything.
            if (item.Text == "Price Style")
                return;
            int i = 0;
            for (i = 0; i < priceStyleToolStripMenuItem.DropDownItems.Count; i++)
            {
                ((ToolStripMenuItem)priceStyleToolStripMenuItem.DropDownItems[i]).Checked = false;
                ((ToolStripMenuItem)priceStyleToolStripMenuItem1.DropDownItems[i]).Checked = false;
            }
            // The position is found by comparing the clicked item's text with the first menu's
            // items, so the two menus must list the same styles in the same order.
            for (i = 0; i < priceStyleToolStripMenuItem.DropDownItems.Count; i++)
            {
                if (priceStyleToolStripMenuItem.DropDownItems[i].Text == item.Text)
                    break;
            }
            ((ToolStripMenuItem)priceStyleToolStripMenuItem.DropDownItems[i]).Checked = true;
            ((ToolStripMenuItem)priceStyleToolStripMenuItem1.DropDownItems[i]).Checked = true;
            // Position 1 gets parameter 1 set to 0 and parameter 2 set to 3 before the style is
            // applied.
            if (i == 1)
            {
                m_stockchart.set_PriceStyleParam(1, 0);
                m_stockchart.set_PriceStyleParam(2, 3);
            }
            else if (i == 4) // Kagi
                m_stockchart.set_PriceStyleParam(1, 3);
            else if (i == 2) //3-Line break
                m_stockchart.set_PriceStyleParam(1, 1);
            else if (i == 3) //Renko
            {
                m_stockchart.set_PriceStyleParam(1, 1);
                m_stockchart.set_PriceStyleParam(2, 1);
            }
            // The menu position is cast straight to PriceStyle, so the entries must stay in the
            // order EnumPriceStyle added them.
            m_stockchart.PriceStyle = (PriceStyle)i;
            // Bar style options only make sense for the style at position 0, so that menu is
            // enabled there and disabled for every other style.
            if (i == 0)
                barStyleToolStripMenuItem.Enabled = true;
            else
                barStyleToolStripMenuItem.Enabled = false;
        }

        /// <summary>
        /// Asks for a series name and shows that series' highest value in a message box.
        /// </summary>
        private void getMaxValueToolStripMenuItem_Click(object sender, EventArgs e)
        {
            f.closed = false;
            if (m_endofDay.Checked)
                f.textBox.Text = m_stockchart.Symbol + ".close";
            else
                f.textBox.Text = "Last Traded Price---" + m_stockchart.Symbol;
            string s = f.show(MdiTrading.resources.GetString("message232"));
            if (f.closed)
                return;
            double d = m_stockchart.GetMaxValue(s);
            // A result equal to -987654321 shows the message77 text instead of the number.
            if (d == -987654321)
                MessageBox.Show(MdiTrading.resources.GetString("message77"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
            else
                MessageBox.Show(d.ToString(), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
            m_stockchart.Update();
        }

        /// <summary>
        /// Asks for a series name and shows that series' lowest value, with the same handling of a
        /// -987654321 result as the maximum handler.
        /// </summary>
        private void getMinValueToolStripMenuItem_Click(object sender, EventArgs e)
        {
            f.closed = false;
            if (m_endofDay.Checked)
                f.textBox.Text = m_stockchart.Symbol + ".close";
            else
                f.textBox.Text = "Last Traded Price---" + m_stockchart.Symbol;
            string s = f.show(MdiTrading.resources.GetString("message232"));
            if (f.closed)
                return;
            double d = m_stockchart.GetMinValue(s);
            if (d == -987654321)
                MessageBox.Show(MdiTrading.resources.GetString("message77"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
            else
                MessageBox.Show(d.ToString(), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
            m_stockchart.Update();
        }


        /// <summary>
        /// Asks for a series name and then a record number with 10 suggested, and shows the value
        /// of that record.
        /// </summary>
        private void getSeriesValueToolStripMenuItem_Click(object sender, EventArgs e)
        {
            f.closed = false;
            int i = 0;
            if (m_endofDay.Checked)
                f.textBox.Text = m_stockchart.Symbol + ".close";
            else
                f.textBox.Text = "Last Traded Price---" + m_stockchart.Symbol;
            string s = f.show(MdiTrading.resources.GetString("message232"));
            if (f.closed)
                return;
            f.textBox.Text = "10";
            string s1 = f.show(MdiTrading.resources.GetString("message238"));
            if (f.closed)
                return;
            try
            {
                i = int.Parse(s1);
            }
            catch
            {
                MessageBox.Show(MdiTrading.resources.GetString("message78"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            // Record numbers from 0 through RecordCount pass this check; negative numbers and
            // larger ones show message78.
            if (i < 0 || i > m_stockchart.RecordCount)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message78"),
                    MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand,
                    MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            double d = m_stockchart.GetValue(s, i);
            if (d == -987654321)
                MessageBox.Show(MdiTrading.resources.GetString("message77"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
            else
                MessageBox.Show(d.ToString(), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
            m_stockchart.Update();
        }

        /// <summary>
        /// Edits one stored value: asks for a series name and record number, reads the current
        /// value, asks for the new one, and writes it back by date.
        /// </summary>
        private void setSeriesValueToolStripMenuItem_Click(object sender, EventArgs e)
        {
            f.closed = false;
            int i = 0;
            if (m_endofDay.Checked)
                f.textBox.Text = m_stockchart.Symbol + ".close";
            else
                f.textBox.Text = "Last Traded Price---" + m_stockchart.Symbol;
            string s = f.show("Series name:");
            if (f.closed)
                return;
            f.textBox.Text = "10";
            string s1 = f.show("Record number:");
            if (f.closed)
                return;
            try
            {
                i = int.Parse(s1);
            }
            catch
            {
                MessageBox.Show(MdiTrading.resources.GetString("message78"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            if (i < 0 || i > m_stockchart.RecordCount)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message78"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            double d = m_stockchart.GetValue(s, i);
            // The current value goes to f.showDialog cast to int, so a stored 101.75 is offered as
            // 101.
            double value = f.showDialog(MdiTrading.resources.GetString("message239"), (int)d);
            // EditValue addresses a record by its Julian date, not its index, so the record number
            // is converted to a date first.
            double jDate = m_stockchart.GetJDate(s, i);
            m_stockchart.EditValue(s, jDate, value);
            m_stockchart.Update();
        }

        /// <summary>
        /// Opens the compiled help file at its fixed path, with this form's window handle as the
        /// owner.
        /// </summary>
        private void ContentsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            HTMLHelpCtl.HtmlHelp(Handle.ToInt32(), "D:\\graph_help\\graph_help.chm", 2, 0);
        }

        /// <summary>
        /// Counts the styles added by m_stockchart_EnumPriceStyle, which uses the count as the
        /// index of the item it has just added.
        /// </summary>
        private int priceStyle = 0;
        /// <summary>
        /// Handler that m_stockchart_EnumPriceStyle attaches to every entry in both price-style
        /// menus; keeps the two menus' checks in step and applies the chosen style.
        /// </summary>
        private void priceStyleToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem item = (ToolStripMenuItem)sender;
            if (item.Text == "Price Style")
                return;
            int i = 0;
            for (i = 0; i < priceStyleToolStripMenuItem.DropDownItems.Count; i++)
            {
                ((ToolStripMenuItem)priceStyleToolStripMenuItem.DropDownItems[i]).Checked = false;
                ((ToolStripMenuItem)priceStyleToolStripMenuItem1.DropDownItems[i]).Checked = false;
            }
            for (i = 0; i < priceStyleToolStripMenuItem.DropDownItems.Count; i++)
            {
                if (priceStyleToolStripMenuItem.DropDownItems[i].Text == item.Text)
                    break;
            }
            ((ToolStripMenuItem)priceStyleToolStripMenuItem.DropDownItems[i]).Checked = true;
            ((ToolStripMenuItem)priceStyleToolStripMenuItem1.DropDownItems[i]).Checked = true;

            // The parameter values set here depend on the menu position, which is assumed to equal
            // the PriceStyle value applied afterwards.
            if (i == 1)
            {
                m_stockchart.set_PriceStyleParam(1, 0);
                m_stockchart.set_PriceStyleParam(2, 3);
            }
            else if (i == 4) // Kagi
                m_stockchart.set_PriceStyleParam(1, 3);
            else if (i == 2) //3-Line break
                m_stockchart.set_PriceStyleParam(1, 1);
            else if (i == 3) //Renko
            {
                m_stockchart.set_PriceStyleParam(1, 1);
                m_stockchart.set_PriceStyleParam(2, 1);
            }

            m_stockchart.PriceStyle = (PriceStyle)i;
            if (i == 0)
                barStyleToolStripMenuItem.Enabled = true;
            else
                barStyleToolStripMenuItem.Enabled = false;
        }
        /// <summary>
        /// Adds the clicked indicator to the chart, either onto the panel of the selected price
        /// series or onto a new panel of its own.
        /// </summary>
        private void technicalAnalysisToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem item = (ToolStripMenuItem)sender;
            string str = item.Text;
            if (str == "Technical Analysis")
                return;
            int i;
            int indicatorno;
            // The menu position is cast to Indicator below, so the drop-down order must match the
            // order EnumIndicator supplied the names.
            for (indicatorno = 0; indicatorno < technicalAnalysisToolStripMenuItem.DropDownItems.Count; indicatorno++)
            {
                if (technicalAnalysisToolStripMenuItem.DropDownItems[indicatorno].Text == str)
                    break;
            }
            this.indicatorno = indicatorno;
            // The count of indicators of this type already on the chart is appended to the name so
            // repeats stay distinct: a second MACD, with one already present, becomes "MACD1".
            int count = m_stockchart.GetIndicatorCountByType((Indicator)indicatorno);
            // If the last clicked or selected object is a candlestick or line series, the
            // indicator is drawn over that series' own panel.
            if ((int)m_objectType == (int)SeriesType.CandleStick || (int)m_objectType == (int)SeriesType.LineChart) // Symbol and bench mark data
            {
                i = m_stockchart.GetPanelBySeriesName(m_name);
                try
                {
                    m_stockchart.AddIndicatorSeries((Indicator)indicatorno, str + count.ToString(), i, true);
                }
                catch
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message79"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                }
            }
            else
            {
                // && binds tighter than ||, so a new panel is refused when end-of-day mode already
                // has 7 panels or intraday mode already has 6.
                if (m_endofDay.Checked && m_stockchart.PanelCount == 7 || m_intraDay.Checked && m_stockchart.PanelCount == 6)
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message263"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                    // m_objectType is cleared on every exit so the next indicator choice does not
                    // reuse an old selection.
                    m_objectType = 0;
                    return;
                }
                i = m_stockchart.AddChartPanel();
                // A menu entry with the same name as the new series is added under "Added
                // indicators" and hooked to item_Click, which removes that indicator when clicked.
                item = new ToolStripMenuItem(str + count.ToString());
                this.addedIndicatorsToolStripMenuItem.Visible = true;
                this.addedIndicatorsToolStripMenuItem.DropDownItems.Add(item);
                item.Checked = true;
                item.Click += new System.EventHandler(item_Click);
                try
                {
                    m_stockchart.AddIndicatorSeries((Indicator)indicatorno, str + count.ToString(), i, true);
                    m_stockchart.Update();
                }
                catch
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message79"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                }
            }

            m_objectType = 0;
            m_stockchart.Update();
        }

        /// <summary>
        /// Removes an indicator that was added on its own panel, together with the extra series
        /// some indicator types add under derived names, then drops its menu entry.
        /// </summary>
        private void item_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem item = (ToolStripMenuItem)sender;
            string s = item.Text;
            // Intercept names are matched by prefix and also remove "<name> Signal"; slope names
            // also remove "<name> DI+" and "<name> DI-".
            if (s.StartsWith("Linear Regression Intercept"))
            {
                m_stockchart.RemoveSeries(item.Text);
                m_stockchart.RemoveSeries(item.Text + " Signal");
            }
            else if (s.StartsWith("Linear Regression Slope"))
            {
                m_stockchart.RemoveSeries(item.Text);
                m_stockchart.RemoveSeries(item.Text + " DI+");
                m_stockchart.RemoveSeries(item.Text + " DI-");
            }
            else if (s.TrimEnd("0123456789".ToCharArray()) == "Directional Movement System")
            {
                m_stockchart.RemoveSeries(item.Text);
                m_stockchart.RemoveSeries(item.Text + " DI+");
                m_stockchart.RemoveSeries(item.Text + " DI-");
            }
            else if (s.TrimEnd("0123456789".ToCharArray()) == "MACD")
            {
                m_stockchart.RemoveSeries(item.Text);
                m_stockchart.RemoveSeries(item.Text + " Signal");
            }
            else
                m_stockchart.RemoveSeries(item.Text);
            // The menu entry goes away even when the series names did not match anything.
            this.addedIndicatorsToolStripMenuItem.DropDownItems.Remove(item);
            m_stockchart.Update();
        }

        private void lineStudyToolStripMenuItem_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Removes the last clicked or selected chart object and any message stored for it under
        /// its name.
        /// </summary>
        private void deleteObjectToolStripMenuItem_Click(object sender, EventArgs e)
        {
            m_stockchart.RemoveObject(m_objectType, m_name);
            try
            {
                // An exception from removing the message is swallowed, so a missing entry does not
                // stop the delete.
                symbolMessage.Remove(m_name);
            }
            catch
            {
            }
            // m_name is cleared so later actions do not try to use the deleted object.
            m_name = null;
            ContextMenuStrip = contextMenuStrip1;
        }

        /// <summary>
        /// Raised once per indicator the chart reports; each name is added to both
        /// technical-analysis menus with the same click handler.
        /// </summary>
        private void m_stockchart_EnumIndicator(object sender, _DStockChartXEvents_EnumIndicatorEvent e)
        {
            ToolStripMenuItem item;
            technicalAnalysisToolStripMenuItem.DropDownItems.Add(item = new ToolStripMenuItem(e.indicatorName));
            item.Click += new System.EventHandler(this.technicalAnalysisToolStripMenuItem_Click);
            technicalAnalysisToolStripMenuItem1.DropDownItems.Add(item = new ToolStripMenuItem(e.indicatorName));
            item.Click += new System.EventHandler(this.technicalAnalysisToolStripMenuItem_Click);
        }

        /// <summary>
        /// Adds each reported price style to both price-style menus; priceStyle indexes the item
        /// just added only while both drop-downs held no items before the first event.
        /// </summary>
        private void m_stockchart_EnumPriceStyle(object sender, _DStockChartXEvents_EnumPriceStyleEvent e)
        {
            priceStyleToolStripMenuItem.DropDownItems.Add(new ToolStripMenuItem(e.priceStyleName));
            (this.priceStyleToolStripMenuItem.DropDownItems[priceStyle]).Click += new System.EventHandler(this.priceStyleToolStripMenuItem_Click);
            priceStyleToolStripMenuItem1.DropDownItems.Add(new ToolStripMenuItem(e.priceStyleName));
            (this.priceStyleToolStripMenuItem1.DropDownItems[priceStyle]).Click += new System.EventHandler(this.priceStyleToolStripMenuItem_Click);
            priceStyle++;
        }

        /// <summary>
        /// Records the clicked object as the current selection; a News object also shows the
        /// message stored under its name.
        /// </summary>
        private void m_stockchart_ItemLeftClick(object sender, _DStockChartXEvents_ItemLeftClickEvent e)
        {
            m_name = e.name;
            m_objectType = e.objectType;
            if((int)m_objectType==(int)ObjectType.News)
                {
                    try
                    {
                        // If the lookup throws, for example because no message was stored under
                        // that name, a fixed text is shown instead.
                        MessageBox.Show(symbolMessage[e.name]);
                    } 
                    catch
                    {
                        MessageBox.Show("No associated message");
                    } 
                }
            ContextMenuStrip = contextMenuStrip1;
        }

        /// <summary>
        /// Records the right-clicked object and chooses the context menu: contextMenuStrip3 for a
        /// study line, contextMenuStrip1 for a volume series in the panel of the symbol's close,
        /// the index's open or the symbol's volume.
        /// </summary>
        private void m_stockchart_ItemRightClick(object sender, _DStockChartXEvents_ItemRightClickEvent e)
        {
            m_name = e.name;
            m_objectType = e.objectType;
            if ((int)m_objectType == (int)ObjectType.StudyLine)
            {
                ContextMenuStrip = contextMenuStrip3;
            }
            else if ((int)m_objectType == (int)SeriesType.VolumeBar || (int)m_objectType == (int)SeriesType.VolumeLine)
                {
                // In every other case ContextMenuStrip keeps whatever value it already had.
                if(m_stockchart.GetPanelBySeriesName(m_name)==m_stockchart.GetPanelBySeriesName(m_stockchart.Symbol + ".close") || m_stockchart.GetPanelBySeriesName(m_name)==m_stockchart.GetPanelBySeriesName(m_Index + ".open")||m_stockchart.GetPanelBySeriesName(m_name)==m_stockchart.GetPanelBySeriesName(m_stockchart.Symbol + ".volume"))
                    ContextMenuStrip = contextMenuStrip1;
                }         
        }

        /// <summary>
        /// While a line study is being drawn after its first click, the cursor turns to No and
        /// wrongPanel is set whenever the pointer leaves the vertical bounds of the panel where the
        /// study began.
        /// </summary>
        private void m_stockchart_MouseMoveEvent(object sender, _DStockChartXEvents_MouseMoveEvent e)
        {
            if (clicked)
            {
                if (e.y < m_stockchart.get_PanelY1(studyPanel) || e.y > m_stockchart.get_PanelY2(studyPanel))
                {
                    Cursor = Cursors.No;
                    wrongPanel = true;
                }
                else
                {
                    Cursor = Cursors.Default;
                    wrongPanel = false;
                }
            }
            else
                Cursor = Cursors.Default;
        }

        private void m_stockchart_OnKeyUp(object sender, _DStockChartXEvents_OnKeyUpEvent e)
        {
            // Only key code 46 is handled; any other key is ignored.
            if (e.nChar == 46)
            {
                // A volume series is removed whichever panel it is in; vPanel and pPanel are
                // computed but not used.
                if ((int)m_objectType == (int)SeriesType.VolumeLine || (int)m_objectType == (int)SeriesType.VolumeBar)
                {
                    if (m_stockchart.GetPanelBySeriesName(m_name) != m_stockchart.GetPanelBySeriesName(m_stockchart.Symbol + ".close") && m_stockchart.GetPanelBySeriesName(m_name) != m_stockchart.GetPanelBySeriesName(m_Index + ".close"))
                    {
                        int vPanel = m_stockchart.GetPanelBySeriesName(m_name);
                        int pPanel = m_stockchart.GetPanelBySeriesName(m_stockchart.Symbol + ".volume");
                    }
                    m_stockchart.RemoveSeries(m_name);
                }
                else if ((int)m_objectType == (int)ObjectType.StudyLine)
                {
                    // Study lines are removed as objects, not series, so they need the stored
                    // object type as well as the name.
                    m_stockchart.RemoveObject(m_objectType, m_name);
                }
                m_stockchart.Update();
            }
        }

        /// <summary>
        /// Runs the two-click line-study sequence: the first click remembers the current panel and
        /// starts the panel check in MouseMove, the second ends the study and resets the counters.
        /// </summary>
        private void m_stockchart_OnLButtonDown(object sender, EventArgs e)
        {
            Cursor = Cursors.Default;
            if (linestudy)
            {
                clickCount++;
                if (clickCount == 1)
                {
                    clicked = true;
                    studyPanel = m_stockchart.CurrentPanel;
                }
                if (clickCount == 2)
                {
                    linestudy = false;
                    clickCount = 0;
                    clicked = false;
                }
            }
            ContextMenuStrip = contextMenuStrip1;
        }

        /// <summary>
        /// Keeps m_objectType and m_name in step with the chart's own selection so the delete and
        /// indicator handlers act on the selected series.
        /// </summary>
        private void m_stockchart_SelectSeries(object sender, _DStockChartXEvents_SelectSeriesEvent e)
        {
            m_objectType = m_stockchart.SelectedType;
            m_name = m_stockchart.SelectedKey;
        }

        /// <summary>
        /// Fills toolStrip2 in a fixed order that btnZoomIn_Click depends on, and stores this form
        /// in m_Graph.
        /// </summary>
        private void Graph_Load(object sender, EventArgs e)
        {
            toolStrip2.Items.AddRange(new ToolStripItem[]
            {
                toolStripButtonOpen, toolStripButtonSave, toolStripButtonPrint,
                toolStripButtonXGrid, toolStripButtonYGrid, toolStripButtonLAlign, toolStripButtonRAlign,
                toolStripButtonEllipse, toolStripButtonFibArcs, toolStripButtonFibRetra, toolStripButtonGannFan,
                toolStripButtonRectangle, toolStripButtonSpeedLines, toolStripButtonTrendLine,
                toolStripButtonZoom, toolStripButton3,
                btnMoveLeft, btnMoveRight, btnZoomIn, btnZoomOut
            });
            m_Graph = this;
        }

        /// <summary>
        /// Each zoom-in step adds one to zoomNo so the zoom-out button can tell when the view is
        /// back to its unzoomed level.
        /// </summary>
        private void toolStripButtonZoom_Click(object sender, EventArgs e)
        {
            isZoom = true;
            zoomNo++;
            m_stockchart.ZoomIn(1);
        }

        private void btnMoveLeft_Click(object sender, EventArgs e)
        {
            m_stockchart.ScrollLeft(2);
        }

        private void btnMoveRight_Click(object sender, EventArgs e)
        {
            m_stockchart.ScrollRight(2);
        }

        /// <summary>
        /// isZoom is cleared once zoomNo drops to 0 or below; the view scrolls right by 1 before
        /// zooming out by 1.
        /// </summary>
        private void toolStripButton3_Click(object sender, EventArgs e)
        {
            zoomNo--;
            if (zoomNo <= 0)
                isZoom = false;
            m_stockchart.ScrollRight(1);
            m_stockchart.ZoomOut(1);
        }

        private void btnZoomIn_Click(object sender, EventArgs e)
        {
            // If toolStrip2 holds only the items added in Graph_Load, positions 7 to 15 are the
            // buttons from toolStripButtonEllipse through toolStripButton3.
            isZoom = true;
            // drawing and zoom buttons are off while the user picks a zoom area
            for (int i = 7; i <= 15; i++)
                toolStrip2.Items[i].Enabled = false;
            lineStudyToolStripMenuItem.Enabled = false;
            addLineStudyToolStripMenuItem.Enabled = false;
            // The line-study menus are turned off as well before the chart starts waiting for the
            // user to mark the area to zoom.
            m_stockchart.ZoomUserDefined();
        }

        #endregion
    }
}
