/*
 * A small fixed-size pop-up form that lets the user pick one color from four tabs: a plot palette,
 * a theme palette chosen from a drop-down, a list of named web colors, and an RGB editor confirmed
 * with an Ok button. Each pick stores the color, clears the cancel flag and closes the form, so a
 * caller reads Cancelled and Color after the form has closed. Losing activation or focus also
 * closes the form, and Cancelled stays true unless a pick has already happened. Setting Color
 * before showing the form seeds the RGB editor with that value.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
    public class ChartColors : Form
    {
        /// <summary>
        /// Starts true so that every close that is not a pick (deactivation, focus loss, the
        /// window's close box) reports cancellation.
        /// </summary>
        bool canceled = true;
        Color color = Color.Black;

        ColorsPanel plots = new ColorsPanel(5);
        ColorsPanel theme = new ColorsPanel(4);
        ComboBox themeBox = new ComboBox();
        WebColorsList list = new WebColorsList();
        RGBPanel rgb = new RGBPanel();
        Button ok = new Button();

        public ChartColors() {
            this.Text = "Colors";
            layout();
        }

        public bool Cancelled { get { return canceled; }}
        /// <summary>
        /// The setter also pushes the value into the RGB editor so that tab opens on the current
        /// color; picks from the other tabs write only the field.
        /// </summary>
        public Color Color { get { return color; } 
            set  {
                color = value;
                rgb.RGB = value;
            }    
        }

        void layout() {
            this.Width = 200;
            this.Height = 270;
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.MinimizeBox = false;
            this.MaximizeBox = false;
            // With manual placement the form opens at whatever Location the caller assigns before
            // showing it.
            this.StartPosition = FormStartPosition.Manual;
            createTabs();
        }

        void createTabs() {
            TabControl tabs = new TabControl();
            tabs.Dock = DockStyle.Fill;
            this.Controls.Add(tabs);

            // The tabs appear in the order they are added here: Plots, Theme, Web, RGB.
            addPage(tabs, "Plots", mkPlots());
            addPage(tabs, "Theme", mkTheme());
            addPage(tabs, "Web", mklist());
            addPage(tabs, "RGB", mkRGB());
        }

        void addPage(TabControl tabs, string name, Control ctl) {
            TabPage page = new TabPage(name);
            ctl.Dock = DockStyle.Fill;
            page.Controls.Add(ctl);
            tabs.TabPages.Add(page);
        }

        Control mkPlots() {
            plots.Colors = Palettes.PlotColors;
            plots.Selected += new EventHandler(plots_Selected);
            return plots;
        }

        void plots_Selected(object sender, EventArgs e) {
            canceled = false;
            color = plots.Color;
            Close();
        }

        Control mkTheme() {
            Panel panel = new Panel();
            panel.BackColor = Color.White;
            panel.Padding = new Padding(10);

            // Both children dock to the top, and WinForms lays out the later-added control first,
            // so the combo box sits above the 140-pixel palette.
            theme.Dock = DockStyle.Top;
            theme.Height = 140;
            theme.Selected += new EventHandler(theme_Selected);
            panel.Controls.Add(theme);

            themeBox.Dock = DockStyle.Top;
            themeBox.Items.AddRange(Palettes.Themes);
            themeBox.SelectedIndexChanged += new EventHandler(themeBox_SelectedIndexChanged);
            panel.Controls.Add(themeBox);

            // The handler is attached before this assignment so that selecting index 0 can load
            // the first theme into the palette; Palettes.Themes must hold at least one entry or
            // the assignment throws.
            themeBox.SelectedIndex = 0;

            return panel;
        }

        void theme_Selected(object sender, EventArgs e) {
            canceled = false;
            color = theme.Color;
            Close();
        }

        void themeBox_SelectedIndexChanged(object sender, EventArgs e) {
            // SelectedIndex is -1 when nothing is chosen, and SelectedItem would then be null.
            if (themeBox.SelectedIndex < 0)
                return;

            string name = themeBox.SelectedItem.ToString();
            // The same palette control is reused and only its colors are swapped when the theme
            // changes.
            theme.Colors = Palettes.ThemeColors(name);
        }

        Control mklist() {
            list.SelectionMode = SelectionMode.One;
            list.SelectedIndexChanged += new EventHandler(listSelected);
            return list;
        }

        /// <summary>
        /// The form closes even when the index is -1; in that case Cancelled stays true and the
        /// color is unchanged.
        /// </summary>
        void listSelected(object sender, EventArgs e) {
            int n = list.SelectedIndex;
            if (n >= 0) {
                canceled = false;
                // The list position is used directly as the WebColors index, so both must keep the
                // same order.
                color = WebColors.WebColor(n);
            }
            Close();
        }

        Control mkRGB() {
            Panel panel = new Panel();
            panel.BackColor = Color.White;
            rgb.Dock = DockStyle.Fill;
            panel.Controls.Add(rgb);

            // A 25-pixel strip docked to the bottom holds the Ok button on its right with 10
            // pixels of right padding, and the RGB editor fills the rest of the tab.
            Panel t = new Panel();
            t.Dock = DockStyle.Bottom;
            t.Padding = new Padding(0, 0, 10, 0);
            t.Height = 25;
            ok.Text = "Ok";
            ok.Dock = DockStyle.Right;
            t.Controls.Add(ok);
            panel.Controls.Add(t);

            ok.Click += new EventHandler(ok_Click);

            return panel;
        }

        /// <summary>
        /// The RGB tab commits only on Ok and reads the editor's current value at that moment.
        /// </summary>
        void ok_Click(object sender, EventArgs e) {
            canceled = false;
            color = rgb.RGB;
            Close();
        }

        /// <summary>
        /// Closing on deactivation makes the form act like a drop-down: clicking elsewhere
        /// dismisses it as cancelled unless a pick has already cleared the flag.
        /// </summary>
        protected override void OnDeactivate(EventArgs e) {
            base.OnDeactivate(e);
            Close();
        }

        protected override void OnLostFocus(EventArgs e) {
            base.OnLostFocus(e);
            Close();
        }
    }

}
