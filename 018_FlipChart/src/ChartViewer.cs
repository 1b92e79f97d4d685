/*
 * A WinForms panel that hosts a ChartView filling its area and shows one main symbol plus any
 * number of compare lines. SetSymbol starts an asynchronous load with the wait indicator on, and
 * SetData, the IDataReady callback, turns it off and draws the delivered data. The dummy series
 * stands in whenever there is no symbol or no data. ChangePeriod either redraws already loaded
 * data or, when the chart switches between intraday and daily, resets to dummy and reloads the
 * main symbol and every compare line held in cplots.
 */
using Charts;
using ChartControls;
using System.Windows.Forms;

namespace FlipChart
{
    public class ChartViewer : Panel, IChartControl, IDataReady
    {
        private Symbol sym;
        private Symbol dummy;
        private ChartControls.ChartView cv = new ChartControls.ChartView();
        private FlipCompareLine[] cplots = new FlipCompareLine[0];

        public ChartViewer()
        {
            cv.Dock = DockStyle.Fill;
            this.Controls.Add(cv);
            this.ContextMenuStrip = new ChartMenu(this);
            // Starts as a 60-second intraday chart, which agrees with ChangePeriod's rule that any
            // period below 86400 is intraday.
            cv.Chart.Period = 60; cv.Chart.Intraday = true;
        }

        public void EnableLineStudies()
        {
            ToolStrip ts = cv.Chart.GetToolBar();
            ts.Dock = DockStyle.Top;
            this.Controls.Add(ts);
        }

        public void SetDummyData(Symbol sym)
        {
            this.dummy = sym;
        }

        public void SetSymbol(Symbol sym)
        {
            // The previous symbol is disposed before being replaced. ChangePeriod passes the
            // current sym back in, so that same object is disposed and then loaded again.
            if (this.sym != null) this.sym.Dispose();
            this.sym = sym;
            if (sym == null)
            {
                cv.SetData(dummy);
                cv.DrawChart();
            }
            else
            {
                cv.ShowWait(true);
                // The result arrives later through SetData, which also clears the wait indicator.
                sym.Load(cv.Intraday);
            }       
        }

        // Called when data is ready to be loaded.
        public void SetData(ChartData data)
        {
            cv.ShowWait(false);
            // A null result falls back to the dummy series, so the chart is never handed null from
            // this path.
            cv.SetData(data == null ? dummy : data);
            cv.DrawChart();
        }

        // User control the chart period - caused when combox change.
        public void ChangePeriod(int n)
        {
            bool prev = cv.Chart.Intraday;
            // 86400 is one day in seconds: n = 300 gives intraday and n = 86400 gives daily.
            bool curr = (n < 86400);

            // If intraday/daily chart state doesn't change - just change period.
            if (prev == curr)
            {
                // The mode is unchanged, so the loaded bars are kept: compare lines recompute and
                // the main symbol is simply redrawn (or dummy if sym is null).
                cv.Chart.Period = n; cv.Chart.Intraday = curr;
                SetDataCompare();
                SetData(sym);
            }
            // if intraday/daily chart state changed - reload data based on new state.
            else
            {
                // The mode flipped, so the bars on hand are the wrong kind: compare lines are
                // reset to dummy and reloaded, and the main chart shows dummy until its reload
                // completes.
                cv.Chart.Period = n; cv.Chart.Intraday = curr;
                SetSymbolCompare();
                SetData(dummy);
                SetSymbol(sym);
            }           
        }

        // Add series to main (First) plot (In case we have many charts with many plots).
        public void addOverlay(Plot p)
        {
            cv.addOverlay(p);
        }

        public Chart Chart
        {
            get { return cv.Chart; }
        }

        // Plot an indicator inside the chart.
        public void addIndicator(Plot p)
        {
            cv.addIndicator(p);
        }

        public void addIndicator2(Indicator2 p)
        {
            cv.addIndicator2(p);
        }

        /// <summary>
        /// Grows cplots by copying into an array one longer, for example 2 lines become 3. The line
        /// is then registered with the view and starts loading for the current intraday/daily mode.
        /// </summary>
        public void AddCompare(FlipCompareLine p)
        {
            int n = cplots.Length;
            FlipCompareLine[] q = new FlipCompareLine[n + 1];
            for (int i = 0; i < n; i++) q[i] = cplots[i];
            q[n] = p;
            cplots = q;
            cv.addCompare(p);
            p.Load(cv.Intraday);
        }

        public void RemoveCompare(FlipCompareLine p)
        {
            // Returns early when p is not held; otherwise copies every other entry into an array
            // one shorter.
            int n = cplots.Length, i;

            bool t = false;
            for (i = 0; i < n; i++)
                if (cplots[i] == p) { t = true; break; }
            if (t==false) return;

            FlipCompareLine[] a = new FlipCompareLine[n-1];
            int e = 0;
            for (i=0; i<n; i++) if (cplots[i]!=p) a[e++] = cplots[i];
            cplots = a;
        }

        public void RefreshCompare(FlipCompareLine p)
        {
            // Redraws the whole chart, whichever line changed.
            cv.DrawChart();
        }

        private void SetDataCompare()
        {
            int n = cplots.Length;
            for (int i = 0; i < n; i++) cplots[i].Compute();
        }

        private void SetSymbolCompare()
        {
            int n = cplots.Length;
            for (int i = 0; i < n; i++)
            {
                cplots[i].setChartData(dummy);
                cplots[i].Load(cv.Intraday);
            }
        }

        public void setDefaultStyle(int Style)
        {
            cv.setDefaultStyle(Style);
        }
    }

}
