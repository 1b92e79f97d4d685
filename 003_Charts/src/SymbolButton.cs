/*
 * Toolbar split button whose image is replaced by SymbolChangeListener.Image each time the shared
 * Changed event fires.
 */
using System;
using System.Windows.Forms;

namespace Charts
{
	public class SymbolButton:ToolStripSplitButton
	{
		public SymbolButton():base()
		{
			SymbolChangeListener.Changed+=new EventHandler(SymbolChangeListener_Changed);
		}

		private void SymbolChangeListener_Changed(object sender,EventArgs e)
		{
			this.Image=SymbolChangeListener.Image;
		}

	}
}
