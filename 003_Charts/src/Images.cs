/*
 * Loads bitmaps, cursors and icon-based cursors from resources embedded alongside the Images type,
 * prefixing each name with "Images."; GetIconCursor passes the hotspot coordinates on to
 * Symbols.CreateCursor.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
    public class Images
    {
        public static Bitmap Get(string name) {
            Bitmap bmp = new Bitmap(typeof(Images), "Images." + name);
            return bmp;
        }

        public static Cursor GetCursor(string name) {
            return new Cursor(typeof(Images), "Images." + name);
        }

        public static Cursor GetIconCursor(string name, int hx, int hy) {
            Icon ico = new Icon(typeof(Images), "Images." + name);
            return Symbols.CreateCursor(ico, hx, hy);
        }
    }
}
