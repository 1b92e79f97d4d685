/*
 * Collects daily price rows keyed by date and expiry text, then keeps only the front-expiry rows
 * for reading. Callers Add every row and then call Compact. Compact fills cpos with list indexes
 * of the kept rows and sets count. Count and the Time, Open, High, Low, Close and Volume accessors
 * all read through cpos, so Count stays zero until Compact runs. Clear empties both sorted lists
 * and resets count, so Compact must run again afterwards.
 */
using System.Collections.Generic;

namespace Charts
{
   public class Daily : IPriceData
   {
      /// <summary>
      /// Keyed as date|expiry, so adding the same pair again overwrites that row, while the same
      /// date with another expiry gets its own row.
      /// </summary>
      private SortedList<string, PriceData> list = new SortedList<string, PriceData>();
      /// <summary>
      /// Serves as a sorted set of distinct expiry strings; only its keys are read.
      /// </summary>
      private SortedList<string, string> explist = new SortedList<string, string>();
      private int[] cpos;
      private int count;

      public bool DateIsValid(int t)
      {
         // Compares t with the earliest stored row overall, not with the first compacted row.
         if (count < 1) return false;
         else if (list.Values[0].Time > t) return false;
         else return true;
      }
      public int Count() { return count; }
      public int Time(int pos)	{ return list.Values[cpos[pos]].Time; }
      public float Open(int pos) { return list.Values[cpos[pos]].Open; }
      public float High(int pos) { return list.Values[cpos[pos]].High; }
      public float Low(int pos) { return list.Values[cpos[pos]].Low; }
      public float Close(int pos) { return list.Values[cpos[pos]].Close; }
      public float Volume(int pos) { return list.Values[cpos[pos]].Volume; }

      public void Clear()
      {
         list.Clear();
         explist.Clear();
         count = 0;
      }

      public void Add(string dt, string exp, float open, float high, float low, float close, int vol, int oi)
      {
         string key = dt + "|" + exp;
         PriceData pd;
         if (list.ContainsKey(key))
            pd = list[key];
         else
         {
            pd = new PriceData();
            list.Add(key, pd);
         }
         pd.Time = ChartTime.Time(int.Parse(dt));
         pd.Expiry = ChartTime.Time(int.Parse(exp));
         pd.Open = open;
         pd.High = high;
         pd.Low = low;
         pd.Close = close;
         pd.Volume = vol;
         pd.OI = oi;
         if (!explist.ContainsKey(exp)) explist.Add(exp, string.Empty);
      }

      public void Compact()
      {
         // Eliminate non-front month items from the list.
         int j = 0;
         int end = list.Count;
         int elistpos = explist.Count;
         cpos = new int[end];
         count = 0;
         for (int i = 0; i < end; i++)
         {
            string key = list.Keys[i];
            int p = key.IndexOf('|');
            string date = key.Substring(0, p);
            string exp = key.Substring(p + 1);
            while (j < elistpos && date.CompareTo(explist.Keys[j]) > 0) j++;
            // No expiry falls on or after this date, so the scan ends with the rows found so far.
            if (j >= elistpos) return;
            if (exp.Equals(explist.Keys[j]))
            {
               cpos[count++] = i;
            }
         }
      }

      public int[] GetPastTradedDates(int n)
      {
         // get self sorted array wiith last "n" dates starting with lastest date
         if (count < 1) return new int[0];
         else
         {
            // n is capped at count, so count 3 and n 5 give three dates, taken from positions 2, 1
            // and 0.
            if (count < n) n = count;
            int[] r = new int[n];
            for (int i = 0; i < n; i++)
               r[i] = ChartTime.YYYYMMDD(Time(count - 1 - i));
            return r;
         }
      }
   }
}
