/*
 * Draws vertical lines spaced a fixed number of time positions apart, anchored at the stored time
 * value dt and repeated to the right and left until they leave the plot width. Draw caches the
 * anchor position and plot size, and Hit uses them later, so hit testing relies on an earlier
 * Draw. Hit records which line was grabbed and whether it was the first neighbour on either side,
 * grabbed near mid-height. Drag then either moves the anchor or changes the period, measured from
 * the values saved when the hit was made. The color, anchor and period are saved as XML.
 */
using System.Drawing;
using System.Xml;

namespace Charts
{
public class CycleLine : Note
{
	/// <summary>
	/// po is the anchor's x position and hitp the position of the line that was hit; Draw and Hit
	/// set them. dtx and periodx copy dt and period when a hit starts, so Drag measures from the
	/// start of the drag and not from the last move.
	/// </summary>
	int dt, period, po, width, height, hitp, dtx, periodx;
	EditableColor color = new EditableColor("Color", Color.Black);
	string name = "Cycle Lines";
	/// <summary>
	/// hp is -1 when no line is hit and 0 when a line is hit for moving. It is 1 when the first
	/// neighbour line is hit at its middle handle, which resizes the period.
	/// </summary>
	int hp = -1;

    public CycleLine(Chart chart, ChartPlots plots) : base(chart, plots) 
    {
    	color.ColorValue = chart.LineColor;
	}
	
    public void SetValues(int dt, int period)
    {
        this.dt = dt;
        this.period = period;
    }
    
	override public void Draw(Plotter d)
	{
		if( chart.TimeScale.Length < 1 )
			return;

		if( period < 1 )
		    return;
    
		width  = d.Width;
		height = d.Height;
		int y1 = 0;
		int y2 = d.Height;
		int yt = (y1 + y2) / 2;
		
		po = XPosition(dt);
		int x = getX(po);
		
        if( selected && hitp == po )
			d.HighLight(x, y1, x, y2, color.ColorValue);
        
	    Pen pen = new Pen(color.ColorValue);
	    LineDashStyles.SetDashStyle(pen, 1);
		d.DrawLine(pen, x, y1, x, y2);
		pen.Dispose();
		
		pen = new Pen(color.ColorValue);
		int x1 = po, i = 0, xt;
		while(true)
		{
			x1 += period;
			xt = getX(x1);
			if( xt >= width ) break;
            if( selected && hitp == x1 )
			    d.HighLight(xt, y1, xt, y2, color.ColorValue);
			d.DrawLine(pen, xt, 0, xt, d.Height);
			if( selected && i == 0 && x1 == hitp )
			    d.HighLightPoint(xt, yt, chart.BackgroundColor, chart.LineColor);
			i++;
		}
		x1 = po; i = 0;
		while(true)
		{
			x1 -= period;
			xt = getX(x1);
			if( xt < 0 ) return;
            if( selected && hitp == x1 )
			    d.HighLight(xt, y1, xt, y2, color.ColorValue);
			d.DrawLine(pen, xt, 0, xt, d.Height);
			if( selected && i == 0 && x1 == hitp )
			    d.HighLightPoint(xt, yt, chart.BackgroundColor, chart.LineColor);
			i++;

		}
	}
   
	override public void ShowTips(Plotter d, int p, int y)
	{
	    if( hp >= 0 && hitp == p ) AddDataTipValues(name, p);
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
    
	override public void SaveAll(XmlDocument doc, XmlNode node)
	{
		node.AppendChild(XMLNode(doc, "value", dt.ToString()));
		node.AppendChild(XMLNode(doc, "period", period.ToString()));
		node.AppendChild(XMLNode(doc, "color", Color2Text(color.ColorValue)));
	}
	
	override public void LoadAll(XmlNode node)
	{
		if( XMLTagFound(node, "value")) dt = int.Parse(xmlvalue);
		if( XMLTagFound(node, "period")) period = int.Parse(xmlvalue);
		if( XMLTagFound(node, "color")) color.ColorValue = Text2Color(xmlvalue);
	}
	
	override public bool Hit(int x, int y)
    {
    	bool h1;
		hp = -1;
		dtx = dt;
		periodx = period;
		int yt = height / 2;
		h1 = y >= yt - 2 && y < yt + 2;
    
        int p = XPositionHit(x);
		if( p == po ) 
		{
		    hp = 0;
		    hitp = p;
		    return true;
		}
		
		if( period < 1 )
		    return false;
		
		int x1 = po, i = 0, xt;
		while(true)
		{
			x1 += period;
			xt = getX(x1);
			if( xt >= width ) break;
			if( x1 == p ) 
			{
			    hp = (i == 0 && h1) ? 1 : 0;
			    hitp = p;
			    return true;
			}
			i++;
		}
		x1 = po; i = 0;
		while(true)
		{
			x1 -= period;
			xt = getX(x1);
			if( xt < 0 ) break;
			if( x1 == p ) 
			{
			    hp = (i == 0 && h1) ? 1 : 0;
			    hitp = p;
			    return true;
			}
			i++;
		}
		
		return false;
	}
	
	override public void Drag(int x, int y)
	{
	    int dp = XPositionHit(x) - hitp;
	    if( dp != 0 )
	    {
	        if( hp > 0 )
		        period = hitp < po ? periodx - dp : periodx + dp;
		    else
		    {
		        dp += XPosition(dtx);
		        if( dp >= 0 && dp < chart.TimeScale.Length )
		            dt = XValue(dp);
		    }
		}
	}
	
	override public bool IsAdjust()
	{
		return hp > 0;
	}
}
}
