/*
 * Holds one price and volume series and maps its timestamps onto an axis time grid. The chart
 * calls setPlotPoints, and the plots read the result through getPoints.
 */
using System;

namespace TickCharts {
	public class Series {
		private String caption;
		private uint[] ts;
		private float[] values;
		private int[] points; // Pointers into time set
		private float[] volume;
		private int color;
		public Series(String caption, uint[] ts, float[] values, float[] volume) {
			this.caption = caption;
			this.ts = ts;
			this.values = values;
			this.volume = volume;
		}
		public String Caption {
			get {
				return caption;
			}
		}
		public uint[] getTS() {
			return ts;
		}
		public float[] getValues() {
			return values;
		}
		public int[] getPoints() {
			return points;
		}
		public float[] getVolume() {
			return volume;
		}
		public int Color {
			get {
				return color;
			}
			set {
				color = value;
			}
		}
		/// <summary>
		/// Walks both arrays as an ascending merge. points[k] holds the index in ts whose time
		/// equals tsx[start + k], or -1 if there is none. Zero grid entries and grid times with no
		/// sample get -1, and samples that fall between grid times are skipped. Example: ts {10,
		/// 20, 30} and tsx {10, 15, 30} give {0, -1, 2}.
		/// </summary>
		public void setPlotPoints(uint[] tsx, int start, int end) {
			if (ts.Length < 1 || tsx.Length < 1) {
				points = new int[0];
				return;
			}
			points = new int[end - start + 1];
			int i = start;
			int j = 0;
			while (i <= end) {
				if (j >= ts.Length) {
					points[i - start] = -1;
					i++;
					continue;
				}
				uint te = tsx[i];
				if (te == 0) {
					points[i - start] = -1;
					i++;
					continue;
				}
				if (ts[j] < te) {
					j++;
					continue;
				}
				if (ts[j] > te) {
					points[i - start] = -1;
					i++;
					continue;
				}
				points[i - start] = j;
				i++;
				j++;
			}
		}
	}
}
