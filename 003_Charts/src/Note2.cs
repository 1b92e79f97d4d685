/*
 * Stores a chart note as a series of time/value points, maps them to screen coordinates, lets the
 * user grab either one point or the whole note with the mouse, and writes or reads the points as
 * XML. Hit must run before Drag, since Hit records the grabbed element and snapshots the point
 * positions that Drag offsets from. Subclasses supply the hit test for the connecting line and any
 * extra XML.
 */
namespace Charts
{
using System.Windows.Forms;
using System.Xml;

	public abstract class Note2 : Note
	{
		protected int[]		times;
		protected float[]	values;
		protected int[]		px;
		protected int[]		py;
		protected int[]		pos;		// time scale position

		private int[] mpx;				// hit parameters
		private int[] mpy;
		private int ptx;
		private int pty;

		/// <summary>
		/// Index of the grabbed point, px.Length when the line between points was hit, or -1 when
		/// nothing was hit.
		/// </summary>
		protected int hp;						

		protected abstract bool	LineTest(int x, int y);
		protected abstract void	SaveXML(XmlDocument doc, XmlNode node);
		protected abstract void	LoadXML(XmlNode node);

		public Note2(Chart chart, ChartPlots plots) 
		: base(chart, plots)
		{
		}		
	
		public void SetValues(int[] times, float[] values)
		{
			// The times array is kept by reference, so later drags write into the caller's array,
			// while values is copied.
			this.times = times;

			int n = values.Length;
			this.values = new float[n];
			for(int i=0; i<n; i++) this.values[i] = values[i];

			px		= new int[times.Length];			
			py		= new int[values.Length];
			pos		= new int[times.Length];

			mpx		= new int[times.Length];
			mpy		= new int[values.Length];
		}

		protected void ComputeXY()
		{
			for(int i=0; i<px.Length; i++)
			{
				py[i]	= getY(values[i]);
				pos[i]	= XPosition(times[i]);
				px[i]	= getX(pos[i]);
			}
		}

		/// <summary>
		/// Point hits take priority over the line, and the first matching point in index order
		/// wins.
		/// </summary>
		public override bool Hit(int xt, int yt) 
		{ 
			hp = -1;
			int i=0;
			for(; i<px.Length; i++)
			{
				if(hitPoint(px[i], py[i], xt, yt)) 
				{
					hp = i;
					break;
				}
			}

			if(hp <0)	// try the line between them
			{
				if(!LineTest(xt, yt)) return false;

				// Using px.Length as the marker makes Drag move the whole note rather than a
				// single point.
				hp = px.Length;
			}

			this.ptx = xt;
			this.pty = yt;
			i=0;
			for(; i<px.Length; i++)
			{
				mpx[i] = px[i];
				mpy[i] = py[i];
			}
			return true;
		}

		protected bool HitTest(int xt, int yt) 
		{ 
			for(int i=0; i<px.Length; i++)
			{
				if(hitPoint(px[i], py[i], xt, yt)) return true;
			}
			return LineTest(xt, yt);
		}

		public override void Drag(int xt, int yt)
		{
			// Offsets are measured from the press point and applied to the snapshot, so with a
			// press at x=100 and the cursor at 130 each point moves 30 pixels no matter how many
			// Drag calls came before.
			int dx = xt-ptx;
			int dy = yt-pty;
			if(hp >=0 && hp<px.Length)
			{
				int k = XPositionHit(xt);
				// A point is only moved onto a time-scale slot whose entry is nonzero; otherwise
				// it stays put.
				if(k>=0 && chart.TimeScale[k] != 0)
				{				
					pos[hp] = k;
					times[hp] = XValue(k);
					values[hp] = YValue(yt);
				}
			}
			else
			{
				bool ok = true;
				int i =0;
				// Every shifted point is checked before any is changed, so the note moves as a
				// whole or not at all.
				for(; i<px.Length; i++)
				{
					int tt = mpx[i]+dx;
					int k = XPositionHit(tt);
					if(tt<0 || k < 0 || chart.TimeScale[k] == 0) 
					{
						ok = false;
						break;
					}
				}

				if(!ok) return;

				i = 0;
				for(; i<px.Length; i++)
				{
					int k = XPositionHit(mpx[i]+dx);
					times[i] = XValue(k);
					values[i] = YValue(mpy[i]+dy);
				}		
			}
		}
		public override bool IsAdjust()
		{
			return hp >=0 && hp<px.Length;
		}

		// saving and loading

		public override void SaveAll(XmlDocument doc, XmlNode node)
		{				
			for(int i=0; i<times.Length; i++)
			{
				XmlNode xml = doc.CreateElement("point");
				xml.AppendChild(XMLNode(doc, "time", times[i].ToString()));
				xml.AppendChild(XMLNode(doc, "value", values[i].ToString()));
				node.AppendChild(xml);												
			}
			SaveXML(doc, node);
		}
		
		public override void LoadAll(XmlNode node)
		{
			XmlNodeList xml = node.SelectNodes("point");
			int n = xml.Count;
			int[] times = new int[n]; 
			float[] values = new float[n]; 
			for(int i=0; i<n; i++)
			{
				// A point missing a time or value tag keeps 0 for that field.
				if(XMLTagFound(xml[i], "time")) times[i] = int.Parse(xmlvalue);
				if(XMLTagFound(xml[i], "value")) values[i] = float.Parse(xmlvalue);
			}

			SetValues(times, values);
			LoadXML(node);
		}
	}
}
