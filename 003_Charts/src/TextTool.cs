/*
 * Text drawing tool: it draws no preview, and on completion adds a TextNote at the single point's
 * X value and price.
 */
using System.Drawing;

namespace Charts
{
    public class TextTool:ChartTool
    {
	    public TextTool(ChartTools tools):base(tools)
	    {
            cursor=Images.GetCursor("TEXT.cur");
	        mkTool("ImgTEXT.png","Text");
	        times=new int[1];
	        values=new float[1];
	    }
        /// <summary>
        /// Left empty, so nothing shows while the point is being placed.
        /// </summary>
        public override void DrawToolItem(ChartPlots plots,Graphics g)
	    {}
	    protected override void AddNote(Chart chart,ChartPlots plots)
	    {
	        TextNote t = new TextNote(chart, plots);
	        t.SetValues(XValue(times[0]),values[0]);
	        plots.AddNote(t);
	    }
    }
}
