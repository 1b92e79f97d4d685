/*
 * Draws a regression line between two anchor bars, with upper and lower parallels offset by the
 * distance r.Raff returns, and can extend all three as rays. Draw stores the pixel positions in
 * py, yt and yb, which LineTest uses for hit-testing, so hits reflect the last drawn geometry.
 * ShowTips likewise reuses the regression in r and the index j left by the last Draw. The extend
 * flag and colour are editable and saved as XML.
 */
using System.Drawing;
using System.Xml;

namespace Charts
{
	public class RaffRegression : Note2
	{
		public RaffRegression(Chart chart, ChartPlots plots) : base(chart, plots)
		{
			color.ColorValue = chart.LineColor;
		}

		public override void Draw(Plotter d)
		{
			ComputeXY();
			// j indexes the earlier anchor, so p0 and x0 are the left end whatever order the
			// points were placed in.
			j = 0;
			if(pos[0] > pos[1])j = 1;
			int p0 = pos[j];
			int p1 = pos[j^1];
			int x0 = px[j];
			int x1 = px[j^1];
			r.Regress(plots, p0, p1);
			// The fitted line is evaluated at its first and last period; e.g. displacement 10,
			// slope 0.5 and 20 periods give 10.5 and 20.
			float v0 = r.Displacement + r.Slope;
			float v1 = r.Displacement + r.Slope*r.Periods;
			// A NaN fit draws nothing and leaves the stored pixel positions from the previous draw
			// in place.
			if(float.IsNaN(v0) || float.IsNaN(v1))return;
			int y0 = getY(v0);
			int y1 = getY(v1);
			values[j] = v0;
			values[j^1] = v1;
			py[j] = y0;
			py[j^1] = y1;
			float diff = r.Raff(plots, p0, p1);
			float t0 = v0 + diff;
			float b0 = v0 - diff;
			float t1 = v1 + diff;
			float b1 = v1 - diff;
			int yt0 = getY(t0);
			int yt1 = getY(t1);
			yt[j] = yt0;
			yt[j^1] = yt1;
			int yb0 = getY(b0);
			int yb1 = getY(b1);
			yb[j] = yb0;
			yb[j^1] = yb1;
			if(selected)d.HighLight(px[0], py[0], px[1], py[1], color.ColorValue);
			if(extend.BooleanValue)
			{
				DrawRay(d, x0, yt0, x1, yt1, color.ColorValue);
				DrawRay(d, x0, y0, x1, y1, color.ColorValue);
				DrawRay(d, x0, yb0, x1, yb1, color.ColorValue);
			}
			else
			{
				d.DrawLine(x0, yt0, x1, yt1, color.ColorValue);
				d.DrawLine(x0, y0, x1, y1, color.ColorValue);
				d.DrawLine(x0, yb0, x1, yb1, color.ColorValue);
			}
			if(selected && hp != px.Length)d.HighLightPoint(px[hp], py[hp], chart.BackgroundColor, chart.LineColor);
		}

		public override void ShowTips(Plotter d, int p, int y)
		{
			int x = getX(p);
			if(!HitTest(x, y))return;
			// Uses the same line formula at the hovered bar's offset from the left anchor, which
			// counts that anchor as period 1.
			float v = r.Displacement + r.Slope*(p - pos[j] + 1);
			AddDataTipValues(name, p, v);
			DataTip.Add("Slope: " + Format.Value(r.Slope));
			DataTip.Add("Periods: " + r.Periods);
		}

		protected override bool LineTest(int x, int y)
		{
			if(extend.BooleanValue)
			{
				if(hitRay(px[0], py[0], px[1], py[1], x, y))return true;
				if(hitRay(px[0], yt[0], px[1], yt[1], x, y))return true;
				if(hitRay(px[0], yb[0], px[1], yb[1], x, y))return true;
				return false;
			}
			if(hitLine(px[0], py[0], px[1], py[1], x, y))return true;
			if(hitLine(px[0], yt[0], px[1], yt[1], x, y))return true;
			if(hitLine(px[0], yb[0], px[1], yb[1], x, y))return true;
			return false;
		}
		public override void Edit(Editor editor)
		{
			EditItem[] items = new EditItem[]
			{extend.EditItem,
			color.EditItem
			};
			
			if(editor.Edit(name, items))
			{
				if(EditItem.ApplyChanges(items))Refresh();
			}
		}

		protected override void SaveXML(XmlDocument doc, XmlNode node)
		{
			node.AppendChild(XMLNode(doc, "extend", extend.BooleanValue ? "true" : "false"));
			node.AppendChild(XMLNode(doc, "color", Color2Text(color.ColorValue)));
		}

		protected override void LoadXML(XmlNode node)
		{
			if(XMLTagFound(node, "extend")) extend.BooleanValue = xmlvalue.Equals("true");
			if(XMLTagFound(node, "color"))color.ColorValue = Text2Color(xmlvalue);
		}
		
		private int j;
		EditableBoolean extend = new EditableBoolean("Extend", false);
		EditableColor color = new EditableColor("Color", Color.Black);
		private string name = "Raff Regression";
		LR r = new LR();
		int[] yt = new int[2];
		int[] yb = new int[2];
	}
}
