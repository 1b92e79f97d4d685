/*
 * Quadrant lines note: between two bar positions it finds the highest high and lowest low, and
 * draws five horizontal levels at 0, 25, 50, 75 and 100 percent of that range, with the middle one
 * dashed. Draw also records the x and y pixels that LineTest checks and the high and low that
 * ShowTips prints, so both depend on an earlier Draw. Extend and color can be edited and are saved
 * to XML.
 */
using System;
using System.Drawing;
using System.Xml;

namespace Charts
{
    public class QuadrantLines:Note2
    {
        private int width;

        private float high;
        private float low;

        private EditableBoolean extend=new EditableBoolean("Extend",false);
        private EditableColor color=new EditableColor("Color",Color.Black);

        private string name="Quadrant Lines";

        private int[] x=new int[2];
        private int[] y=new int[5];

        public QuadrantLines(Chart chart,ChartPlots plots):base(chart,plots)
        {
            color.ColorValue=chart.LineColor;
        }

        public override void Draw(Plotter d)
        {
            width=d.Width;
            ComputeXY();
	        int p=0;
	        // Positions are ordered so that x[0] and the high/low scan start at the earlier
	        // anchor.
	        if(pos[0]>pos[1]) p=1;
            int p1=pos[p];
            int p2=pos[p^1];
            x[0]=px[p];
            x[1]=px[p^1];
            high=getHigh(p1,p2);
	        low=getLow(p1,p2);
            // If no bar in the range has data, both values are NaN and nothing is drawn.
            if(float.IsNaN(high)||float.IsNaN(low)) return;
            float u=high-low;
            float[] fraction={0,0.25f,0.5f,0.75f,1.0f};
	        if(extend.BooleanValue) x[1]=width;
            Pen cp=new Pen(color.ColorValue);
            Pen p2c=new Pen(color.ColorValue);
            LineDashStyles.SetDashStyle(p2c,1);
	        for(int i=0;i<5;i++)
	        {
	            // With a low of 10 and a high of 20, the levels are 10, 12.5, 15, 17.5 and 20.
	            float val=low+u*fraction[i];
	            int yy=getY(val);
	            y[i]=yy;
	            if(i==2)
	            {
		            // Both handle y values sit on the midline, so the selection highlight runs
		            // along it.
		            py[0]=yy;
		            py[1]=yy;
	                d.DrawLine(p2c,x[0],yy,x[1],yy);
	            }
	            else
	                d.DrawLine(cp,x[0],yy,x[1],yy);
	        }
	        if(selected) d.HighLight(px[0],py[0],px[1],py[1],color.ColorValue);
            // An hp equal to px.Length is treated as no handle picked.
            if(selected&&hp!=px.Length) d.HighLightPoint(px[hp],py[hp],chart.BackgroundColor,chart.LineColor);
        }

	    private float getHigh(int p1,int p2)
	    {
	        float h=float.NaN;
            // NaN values are skipped; h stays NaN only if every bar in the range is NaN.
            while(p1<=p2)
            {
                float d=plots.getHigh(p1);
                if(!float.IsNaN(d))
                {
                    if(float.IsNaN(h)) h=d;
                    else if(d>h) h=d;
                }
                p1++;
            }
	        return h;
	    }
	
	    private float getLow(int p1,int p2)
	    {
	        float l=float.NaN;
            while(p1<=p2)
            {
                float d=plots.getLow(p1);
                if(!float.IsNaN(d))
                {
                    if(float.IsNaN(l)) l=d;
                    else if(d<l) l=d;
                }
                p1++;
            }
	        return l;
	    }

        public override void ShowTips(Plotter d,int p,int y)
        {
            int x=getX(p);
		    if(!HitTest(x,y)) return;
        	AddDataTipValues(name,p);
		    DataTip.Add("High: "+Format.Value(high));
		    DataTip.Add("Low: "+Format.Value(low));
        }

	    protected override bool LineTest(int xt,int yt)
	    {
	        // A hit needs x in [x[0], x[1]) and y within 2 pixels of a level, that is in [y-2,
	        // y+2).
	        if(xt<x[0]||xt>=x[1]) return false;
	
	        for(int i=0;i<y.Length;i++)
	        {
	            if(yt>=y[i]-2&&yt<y[i]+2)
	                return true;
	        }
	        return false;
	    }

	    public override void Edit(Editor editor)
	    {
	        EditItem[] ilist={extend.EditItem,color.EditItem};
	        if(editor.Edit(name,ilist))
	        {
	            if(EditItem.ApplyChanges(ilist))
                Refresh();
	        }
		}

		protected override void SaveXML(XmlDocument doc,XmlNode node)
		{
            node.AppendChild(XMLNode(doc,"extend",extend.BooleanValue?"true":"false"));
            node.AppendChild(XMLNode(doc,"color",Color2Text(color.ColorValue)));
        }
		
		protected override void LoadXML(XmlNode node)
		{
		    // Any text other than exactly true loads as false.
		    if(XMLTagFound(node,"extend")) extend.BooleanValue=xmlvalue.Equals("true");
		    if(XMLTagFound(node,"color")) color.ColorValue=Text2Color(xmlvalue);
		}
    }
}
