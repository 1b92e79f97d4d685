using System;
using System.Collections.Generic;

namespace Charts
{
	/// <summary>
	/// Intraday bars keyed by time and kept in time order by the sorted list.
	/// </summary>
	public class Intraday : IPriceData
	{
		private SortedList<int,PriceData> list=new SortedList<int,PriceData>();

		/// <summary>
		/// DateIsValid
		/// </summary>
		
		public bool DateIsValid(int t)
		{
			if (list.Count<1) return false;
			// A time is valid only when it is at or after the first bar.
			if (list.Values[0].Time>t) return false;
			return true;
		}

		/// <summary>
		/// Count
		/// </summary>

		public int Count()
 		{
 			return list.Count;
 		}

		/// <summary>
		/// Time
		/// </summary>

		public int Time(int pos)
 		{
 			// Index access follows sorted time order, not the order bars were added.
 			return list.Values[pos].Time;
 		}

		/// <summary>
		/// Open
		/// </summary>

		public float Open(int pos)
 		{
 			return list.Values[pos].Open;
 		}

		/// <summary>
		/// High
		/// </summary>

		public float High(int pos)
 		{
 			return list.Values[pos].High;
 		}

		/// <summary>
		/// Low
		/// </summary>

		public float Low(int pos)
 		{
 			return list.Values[pos].Low;
 		}

		/// <summary>
		/// Close
		/// </summary>

		public float Close(int pos)
 		{
 			return list.Values[pos].Close;
 		}

		/// <summary>
		/// Volume
		/// </summary>

		public float Volume(int pos)
 		{
 			return list.Values[pos].Volume;
 		}
		
		/// <summary>
		/// Clear
		/// </summary>
		
		public void Clear()
		{
			list.Clear();
		}

		/// <summary>
		/// Add
		/// </summary>

		public void Add(int dt,float open,float high,float low,float close,int vol)
 		{
 			PriceData pd;
 			// A repeated time overwrites the existing bar in place, so no two bars share a time.
 			if (list.ContainsKey(dt)) pd=list[dt];
 			else
 			{
 				pd=new PriceData();
 				list.Add(dt,pd);
 			}
			pd.Time=dt;
			pd.Open=open;
			pd.High=high;
			pd.Low=low;
			pd.Close=close;
			// Volume is stored from an int parameter.
			pd.Volume=vol;
 		}
	}
}
