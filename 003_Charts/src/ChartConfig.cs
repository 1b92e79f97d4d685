/*
 * Holds fixed layout sizes and the chart font, all set once in the static constructor. The y-axis
 * width comes from measured text, so it follows the font.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
	/// <summary>
	/// Chart configuration values.
	/// </summary>
	public class ChartConfig
	{
		static private Font font;
		static private int yaxisWidth;
		static private int xaxisHeight;
		static private int pad;
		static private int panelHeight;
		static private int legendHeight;

		static ChartConfig()
		{
			font=new Font("Tahoma",9,FontStyle.Regular);
			xaxisHeight=16;
			pad=2;			// padding
			panelHeight=90;
			legendHeight=16;
			// yaxisWidth is 8 plus the width of the ten-character sample value, minus half the
			// width of a two-space string; measured widths of 70 and 6 give 75.
			int t1=TextRenderer.MeasureText("  ",font).Width/2;
			int t2=TextRenderer.MeasureText("00000.0000",font).Width;
			yaxisWidth=8+(t2-t1);
		}

		static public Font Font
		{
			get { return font; }
		}
		static public int YAxisWidth
		{
			get { return yaxisWidth; }
		}
		static public int XAxisHeight
		{
			get { return xaxisHeight; }
		}
		static public int Pad
		{
			get { return pad; }
		}
		static public int PanelHeight
		{
			get { return panelHeight; }
		}
		static public int LegendHeight
		{
			get { return legendHeight; }
		}
	}
}
