/*
 * Hands out colors from a fixed 13-color palette, stepping three entries on each read. Because 3
 * and 13 share no factor, all 13 colors come up before any repeats. The counter is static and
 * shared by every caller.
 */
using System.Drawing;

namespace FlipChart
{
    public class PlotColors
    {
        private static Color C(int red, int green, int blue)
        {
            return Color.FromArgb(red, green, blue);
        }

        public static Color Next
        {
            // Starting from n = 0, reads return indices 3, 6, 9, 12, 2, 5 and so on.
            get { n = (n + 3) % colors.Length; return colors[n]; }
        }

        static int n = 0;
        static Color[] colors = {
                                    C(234,  22,  30),   C(254,  186,  10),   C(255,  255, 0),
                                    C(150,  214, 66),   C( 26,  170,  66),   C(  2,  178, 238),
                                    C(  0,  114, 188),  C( 47,   54, 153),   C(111,  49,  152),
                                    C(154,  150, 142),  C( 82,  122, 174),   C(202,  114, 110),
                                    C(245,  157,  86)
									};
    }
}
