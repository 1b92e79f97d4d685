/*
 * Base control that turns WinForms resize, paint and mouse overrides into plain virtual hooks,
 * which chart subclasses override; the base hooks do nothing. Only the left button reaches the
 * press and release hooks, and a release is forwarded only if this control saw the left press
 * first.
 */
using System.Windows.Forms;
using System.Drawing;

namespace TickCharts {

public class ChartControl : Control {
	
	public ChartControl() {
		SetStyle(ControlStyles.AllPaintingInWmPaint, true); 
		SetStyle(ControlStyles.ResizeRedraw, true);
		SetStyle(ControlStyles.UserPaint, true);
		SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
	}
	
	
	public virtual void reshaped(int w, int h) {}
	protected virtual void paint(Graphics g) {}
	
	protected virtual void mouseDown(int x, int y) {}
	protected virtual void mouseUp(int x, int y) {}
	protected virtual void mouseMove(int x, int y) {}
	protected virtual void mouseLeave() {}
	
	
	//---------------------------------------
	
	protected override void OnResize(System.EventArgs e) {
		base.OnResize(e);
		reshaped(Width, Height);
	}
	
	
	protected override void OnPaint(System.Windows.Forms.PaintEventArgs e) {
		base.OnPaint(e);
		paint(e.Graphics);
	}
	
	/// <summary>
	/// Set by a left press and cleared by the matching release, so mouseUp never fires for a
	/// release whose press began elsewhere.
	/// </summary>
	bool pressed = false;
	
	protected override void OnMouseDown(MouseEventArgs e) {
		base.OnMouseDown(e);
		if (e.Button==MouseButtons.Left) {
			pressed = true;
			mouseDown(e.X, e.Y);
		}
	}
	
	protected override void OnMouseUp(MouseEventArgs e) {
		base.OnMouseUp(e);
		if (pressed && e.Button==MouseButtons.Left) {
			pressed = false;
			mouseUp(e.X, e.Y);
		}
	}
	
	protected override void OnMouseMove(MouseEventArgs e) {
		base.OnMouseMove(e);
		// Moves are forwarded whatever the button state.
		mouseMove(e.X, e.Y);
	}
	
	protected override void OnMouseLeave(System.EventArgs e) {
		base.OnMouseLeave(e);
		mouseLeave();
	}
	
}

} // TickCharts
