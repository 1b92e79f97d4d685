/*
 * Abstract base for a data source that is also ChartData. Subclasses supply the URLs, loading and
 * disposal. Aggregate feeds the arrays of the loaded Data into the base aggregation, or an empty
 * series while data is still null.
 */
using System;
using System.IO.Compression; 
using Charts;

namespace FlipChart
{
    public abstract class Symbol : ChartData
    {
        protected Data data = null;

        public abstract void Load(bool intraday);
        public abstract void DataReady();
        public abstract string getEODURL();
        public abstract string getIntradayURL();
        public abstract string getIntradayURL2(string cont);
        public abstract void Dispose();

        public override void Aggregate(int period)
        {
            if (data == null)
                base.Aggregate(period, 0, null, null, null, null, null, null);
            else
                base.Aggregate(period, data.Count, data.Datetime, data.Open, data.High, data.Low, data.Close, data.Volume);
        }
    }
}
