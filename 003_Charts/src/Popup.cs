using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Charts
{
	/// <summary>
	/// A borderless, top-most tool window that is shown at a point relative to another control and
	/// hidden when it loses focus.
	/// </summary>
	public class Popup : Control
	{
		
		/// <summary>
		/// The Win32 API function used to change the position of a popup menu
		/// The MoveWindow function also redraws the popup menu, which
		/// is what we want to do here
		/// </summary>
		[DllImport("user32.dll")] 
		private static extern bool SetWindowPos(IntPtr hWnd, int hWndInsertAfter,  int X, int Y, int cx, int cy, uint uFlags);

		/// <summary>
		/// Win32 function to show a window, we'll use it here to show 
		/// our popup menu without activating it.
		/// </summary>
		[DllImport("user32.dll")] 
		private static extern bool ShowWindow(IntPtr hWnd, int nCmdShow);

		
		// The following constants are interesting Win32 API constants 
		// used in the functions we've imported above.  These are 
		// documented in the platform SDK.  I'm using C# constant
		// style naming for the Win32 API constants.

		private const int SW_SHOWNOACTIVATE = 4;  // used to show window without activating

		// z-order constants, used for the second parameter in MoveWindow
		// window-order options used in the SetWindowPos API function
		private const int HWND_TOPMOST = -1;			// from winuser.h

		// SetWindowPos constants - see platform SDK
		private const uint SWP_NOACTIVATE = 16;		// from winuser.h
		private const uint SWP_SHOWWINDOW = 0x0040;	// from winuser.h

		// Window Style constants (from winuser.h)
		private const uint WS_POPUP = 0x80000000;
		private const int  WS_BORDER = 0x00800000;
		private const int  WS_CLIPSIBLINGS = 0x04000000;

		// extended style constants
		private const int WS_EX_TOOLWINDOW = 0x00000080;		// Tool windows will not show up on the taskbar
		private const int WS_EX_TOPMOST = 0x00000008;			// window that is alawys on top
		//
		// This section is used to define our Flat Menu Popup Window as a Tool Window
		// This is done so that the popup (with always-on-top style) will not show up
		// on the taskbar and so that we can provide our own border if we want one.
		//

		protected Control invoker;	// a control that shows this popup

	

		/// <summary>
		/// Selectable lets the popup take focus. Without focus, OnLostFocus never fires and the
		/// popup stays up.
		/// </summary>
		public Popup () 
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.ResizeRedraw, true);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
			SetStyle(ControlStyles.Selectable, true); // this allows the control to get focus
		}
 

		/// <summary>
		/// Shows the popup at the specified x and y (in screen coordinates).
		/// This mehod shows the popup menu without activating the form.  In 
		/// other words, the popup is shown and is the topmost window, but the
		/// underlying form still believes it is the active form.  
		/// </summary>

		public void Show(Control c, int x, int y)
		{
			invoker = c; // save who invoked this popup so we can send messages back to it at some later time
			// x and y are in c's client coordinates and are converted to screen coordinates.
			Point pt = c.PointToScreen(new Point(x, y));
			Location = pt;
			Visible = true;
			// this MoveWindow here seems like it should be non-essential, but removing it and just showing
			// a popup control can be unpredictable.  We get problems with some menus or MDI child forms not
			// receiving paint messages if we don't do an explicit position of the menu here first.
			// With the MoveWindow here, the control gets fully painted.
			SetWindowPos(this.Handle, HWND_TOPMOST, pt.X, pt.Y,this.Width, this.Height, SWP_SHOWWINDOW);
		}

		/// <summary>
		/// Calling ShowPopup shows the popup but does not activate the popup or bring
		/// it to the front.
		/// </summary>
		protected void ShowPopup(Control c, int x, int y)
		{
			Point pt = c.PointToScreen(new Point(x, y));
			Location = pt;
			Visible = true;
			// Placed through managed bounds (user32 SetWindowPos is not there under Mono); it is not activated.
			SetBounds(pt.X, pt.Y, this.Width, this.Height);
		}

		// A CreateParams member is required to pass our creationparams into the Control threhead code
		// when creation occurs - we'll use this to create the form as a popup with
		// some styles - no border or as a tool window to keep it off the taskbar.
		protected override CreateParams CreateParams 
		{
			get 
			{
				CreateParams baseParams = base.CreateParams;
				// The style is assigned, not combined, so every base style bit is dropped and only
				// WS_POPUP remains.
				baseParams.Style = unchecked((int)WS_POPUP);
				// This also replaces the base extended style entirely.
				baseParams.ExStyle = (int)(WS_EX_TOOLWINDOW | WS_EX_TOPMOST);
				return baseParams;
			}
		}

		// classic OnPaint override for drawing
		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			g.FillRectangle(Brushes.Red, this.ClientRectangle);
		}

		// we'll use OnLostFocus to hide (not destroy) the popup
		protected override void OnLostFocus(EventArgs e)
		{
			base.OnLostFocus(e);
			// The handle stays alive, so Show can display the same instance again at a new
			// location.
			Hide();
		}
	}
}
