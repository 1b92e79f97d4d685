/*
 * Holds one instrument's price series and builds the values a chart plots from them. SetChart must
 * come first. Compute then loads the series from the chart's data and ComputeMinMax fills the plot
 * arrays and the range for a window of screen positions. Each position is mapped to a data index
 * through chart.Data.Points, and each value is kept either as it is or as a percent change from a
 * base price. The getters for close, high and low map a position the same way and return NaN where
 * no bar exists.
 */
namespace Charts
{
    public class Price
    {
        private string name = "Price";
        private Chart chart;

        // price data
        private int[] datetime = new int[0];
        private float[] open = new float[0];
        private float[] high = new float[0];
        private float[] low = new float[0];
        private float[] close = new float[0];
        private float[] volume = new float[0];

        // plot data
        private float[] vopen = new float[0];
        private float[] vhigh = new float[0];
        private float[] vlow = new float[0];
        private float[] vclose = new float[0];

        /// <summary>
        /// basePrice is the close of the first bar found in the window, and compare mode scales
        /// from it: with basePrice 50 and a high of 55, (55-50)*100/50 gives 10.
        /// </summary>
        private float min, max, basePrice;

        private ChartData data;

        public string Name { get { return name; } }

        /// <summary>
        /// Установка Chart-объекта, используется для доступа к свойствам Chart
        /// </summary>
        public void SetChart(Chart chart)
        {
            this.chart = chart;
        }

        /// <summary>
        /// Загрузка ценовых рядов из данных Chart-объекта.
        /// </summary>
        public void Compute()
        {
            data = chart.Data;
            // With no chart data every series is set to an empty array, so the length checks in
            // ComputeMinMax stop there.
            if (data == null)
            {
                datetime = new int[0]; open = new float[0]; high = new float[0]; low = new float[0]; close = new float[0]; volume = new float[0];
                name = "Price";
            }
            else
            {
                datetime = data.Time;
                open = data.Open;
                high = data.High;
                low = data.Low;
                close = data.Close;
                volume = data.Volume;
            }
        }

        public void ComputeMinMax(int start, int end, bool comparing)
        {
            // The range stays NaN when the window is empty, there is no data, or every point in
            // the window maps to a negative index.
            min = max = float.NaN;
            if (start >= end || datetime.Length < 1) return;
            
            // These arrays are sized to the whole series and indexed by data index, not by
            // position, so bars outside the window stay 0.
            vopen = new float[datetime.Length];
            vhigh = new float[datetime.Length];
            vlow = new float[datetime.Length];
            vclose = new float[datetime.Length];
            
            bool firstPoint = false;
            // Points turns a screen position into a data index, and a negative entry means no bar
            // at that position.
            int[] points = chart.Data.Points;
            for (int i = start; i < end; i++)
            {
                int p = points[i];
                if (p < 0) continue;
                // The first valid bar sets min and max, because comparisons with NaN are always
                // false and would otherwise never change them.
                if (!firstPoint)
                {
                    basePrice = close[p];
                    if (comparing)
                    {
                        max = (high[p] - basePrice) * 100 / basePrice;
                        min = (low[p] - basePrice) * 100 / basePrice;
                    }
                    else
                    {
                        max = high[p];
                        min = low[p];
                    }
                    firstPoint = true;
                }
                if (comparing)
                {
                    vopen[p] = (open[p] - basePrice) * 100 / basePrice;
                    vhigh[p] = (high[p] - basePrice) * 100 / basePrice;
                    vlow[p] = (low[p] - basePrice) * 100 / basePrice;
                    vclose[p] = (close[p] - basePrice) * 100 / basePrice;
                }
                else
                {
                    vopen[p] = open[p];
                    vhigh[p] = high[p];
                    vlow[p] = low[p];
                    vclose[p] = close[p];
                }
                if (max < vhigh[p]) max = vhigh[p];
                if (min > vlow[p]) min = vlow[p];
            }
            // Only compare mode writes the base price back to the shared ChartData.
            if (comparing) data.BasePrice = basePrice;
        }

        #region Accessors

        public float Minimum { get { return min; } }
        public float Maximum { get { return max; } }

        /// <summary>
        /// Время ДАННЫХ - что отображается
        /// </summary>
        public int[] Time { get { return datetime; } }
        public float[] PlotOpen { get { return vopen; } }
        public float[] PlotHigh { get { return vhigh; } }
        public float[] PlotLow { get { return vlow; } }
        public float[] PlotClose { get { return vclose; } }
        public float[] Open { get { return open; } }
        public float[] High { get { return high; } }
        public float[] Low { get { return low; } }
        public float[] Close { get { return close; } }
        public float[] Volume { get { return volume; } }

        public int[] Points { get { return chart.Data.Points; } }

        public float getClose(int p)
        {
            int[] points = this.Points;
            // A position past the end of Points, or one that maps to a negative index, gives NaN
            // instead of a price.
            if (p >= points.Length) return float.NaN;
            int i = points[p];
            if (i < 0) return float.NaN;
            return close[i];
        }

        public float getHigh(int p)
        {
            int[] points = this.Points;
            if (p >= points.Length) return float.NaN;
            int i = points[p];
            if (i < 0) return float.NaN;
            return high[i];
        }

        public float getLow(int p)
        {
            int[] points = this.Points;
            if (p >= points.Length) return float.NaN;
            int i = points[p];
            if (i < 0) return float.NaN;
            return low[i];
        }


        #endregion

    }
}
