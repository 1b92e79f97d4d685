using System;
using System.Windows.Forms;

namespace SubscribSymbols.MarketWatch
{
    /// <summary>
    /// Borderless form that holds a workspace's splitter and its docked forms. b_SizeChanged is
    /// set once the user has resized it, so Workspace.Show keeps the size the user chose.
    /// </summary>
    public class ContainerForm : Form
    {
        public bool b_SizeChanged = false;

        public ContainerForm()
        {
            this.Text = "";
            this.ShowInTaskbar = false;
        }

        protected override void OnResizeEnd(EventArgs e)
        {
            base.OnResizeEnd(e);
            b_SizeChanged = true;
        }
    }
}
