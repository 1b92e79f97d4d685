/*
 * Draws three rays from the left of two points the user placed, aimed at the right point's x. The
 * rays end at the full, two-thirds and one-third heights of the vertical difference between the
 * points. Draw and LineTest both put the points in left-to-right order first, so the rays always
 * start at the left point. The base class supplies the point positions, selection and handle
 * state, and only the color is saved to XML here.
 */
using System.Drawing;
using System.Xml;

namespace Charts
{
public class SpeedResistanceLines : Note2
{
	EditableColor color = new EditableColor("Color", Color.Black);
	string name = "Speed Resistance Lines";
	
    public SpeedResistanceLines(Chart chart, ChartPlots plots) : base(chart, plots) 
    {
    	color.ColorValue = chart.LineColor;
	}

	override public void Draw(Plotter d)
	{
	    ComputeXY();
	    if( selected )
			d.HighLight(px[0], py[0], px[1], py[1], color.ColorValue);
		
		int x1 = px[0], x2 = px[1], y1 = py[0], y2 = py[1], t;
		
		if( x2 < x1 )
		{
			t = x2; x2 = x1; x1 = t;
			t = y2; y2 = y1; y1 = t;
		}
		
		int dy = y2 - y1;
		
        Color c = color.ColorValue;
		
		// With a 90-pixel rise, the three rays end 90, 60 and 30 pixels from the height of the
		// start point.
		DrawRay(d, x1, y1, x2, y1 + (int)(dy), c);
	    DrawRay(d, x1, y1, x2, y1 + (int)(2*dy/3.0f), c);
		DrawRay(d, x1, y1, x2, y1 + (int)(dy/3.0f), c);			
		
		if( selected && hp != px.Length )
		    d.HighLightPoint(px[hp], py[hp], chart.BackgroundColor, chart.LineColor);
	}
	
	override public void ShowTips(Plotter d, int p, int y)
	{
		int x = getX(p);
		if( !HitTest(x, y) ) return;
		
		AddDataTipValues(name, p);
	}
   
	override protected bool LineTest(int xt, int yt)
	{
		int x1 = px[0], x2 = px[1], y1 = py[0], y2 = py[1], t;
		
		// The segment between the two points is tested before the swap, since the order of its
		// ends does not matter.
		if( hitLine(x1, y1, x2, y2, xt, yt) ) return true;
		if( x2 < x1 )
		{
			t = x2; x2 = x1; x1 = t;
			t = y2; y2 = y1; y1 = t;
		}
		
		int dy = y2 - y1;
		
		if( hitRay(x1, y1, x2, y1 + (int)(dy), xt, yt) ) return true;
	    if( hitRay(x1, y1, x2, y1 + (int)(2*dy/3.0f), xt, yt) ) return true;
		if( hitRay(x1, y1, x2, y1 + (int)(dy/3.0f), xt, yt) ) return true;
		
		return false;
	}
	
    override public void Edit(Editor editor)
    {
    	EditItem[] eh;
    	EditItem[] eparm = new EditItem[] { color.EditItem };
    	
    	eh = eparm;
    
        if( editor.Edit(name, eh) ) 
        {
        	if( EditItem.ApplyChanges(eh) ) Refresh();
        }
    }
    
	override protected void SaveXML(XmlDocument doc, XmlNode node)
	{
		node.AppendChild(XMLNode(doc, "color", Color2Text(color.ColorValue)));
	}
	
	override protected void LoadXML(XmlNode node)
	{
		if( XMLTagFound(node, "color")) color.ColorValue = Text2Color(xmlvalue);
	}
}
}
