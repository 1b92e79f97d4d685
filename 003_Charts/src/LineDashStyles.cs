/*
 * Holds a fixed table of eight dash patterns and applies one to a pen by index.
 */
using System.Drawing;

namespace Charts {
    public class LineDashStyles {
        static float[][] dashes;


        /// <summary>
        /// Out-of-range indexes leave the pen unchanged; GDI+ reads pattern entries as dash and gap
        /// lengths in multiples of the pen width.
        /// </summary>
        public static void SetDashStyle(Pen pen,int n) {
            if (n>=0 && n<dashes.Length) 
                pen.DashPattern = dashes[n];
        }
        public static int DashStylesCount { get { return dashes.Length; } }

        static LineDashStyles() {
            dashes = new float[8][];
            dashes[0] = new float[] { 2 };
            dashes[1] = new float[] { 2,2 };
            dashes[2] = new float[] { 4,4 };
            dashes[3] = new float[] { 8, 2 };
            dashes[4] = new float[] { 8, 4 };
            dashes[5] = new float[] { 8, 2,2,2 };
            dashes[6] = new float[] { 8, 2,4,2 };
            dashes[7] = new float[] { 8, 2,2,2 };
        }
    }
}
