/*
 * Fixed horizontal reference line at one value, drawn across the plotter's full width.
 */
using System.Drawing;

namespace Charts
{
	public class HorizontalGuide
    {
        private float value;

        private Color color;

        public HorizontalGuide(float value,System.Drawing.Color color)
        {
            this.value=value;
            this.color=color;
        }

        public void Draw(Plotter d,bool compare,float basePrice)
        {
            float v=value;
            // In compare mode the level becomes the percent change from basePrice: a value of 110
            // against a base of 100 draws at 10.
            if(compare)
                v=(value-basePrice)*100/basePrice;
            int y=d.getY(v);
            Pen p=new Pen(color);
            d.DrawLine(p,0,y,d.Width,y);
            p.Dispose();
        }
}
}
