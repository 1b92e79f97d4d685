/*
 * Loads bitmaps, icons and cursors embedded as assembly resources, resolving each name as
 * "Images." plus the given name relative to this type's namespace; Bitmap2Icon turns a loaded
 * bitmap into an Icon through a native icon handle.
 */
using System;
using System.Resources;
using System.Drawing;
using System.Windows.Forms;

namespace ChartControls
{
	public class Images
	{
		///******************************* methods ************************
		static public Bitmap Get(String name)
		{
			Bitmap bmp = new Bitmap(typeof(Images), "Images." + name);
			return bmp;
		}

		static public Icon Bitmap2Icon(String name)
		{
			Bitmap bmp = Get(name);
			if (bmp == null)
				return null;

			IntPtr hicon = bmp.GetHicon();
			Icon ic = System.Drawing.Icon.FromHandle(hicon);
			return ic;
		}

		static public Cursor GetCursor(String name)
		{
			return new Cursor(typeof(Images), "Images." + name);
		}
	}
}
