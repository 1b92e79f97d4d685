/*
 * Edits the colours and font of one or two flex grids. The public constructors put their grids
 * into an array for the private constructor. Each colour button hands PickColor a setter that
 * applies the chosen colour to every grid, and the font button does the same with a FontDialog.
 * Changes reach the grids as soon as the colour or font dialog is confirmed, and Cancel only
 * clears IsApply. Apply, Default and Cancel set the public flags and close the form, and the
 * caller reads the flags afterwards.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using C1.Win.C1FlexGrid.Classic;

namespace SubscribSymbols.MarketWatch
{
    /// <summary>
    /// Colour and font dialog of the watch and depth grids. It edits the grids it is given: back,
    /// fore and selection colours and the font. b_ColorChanged tells whether custom colours are in
    /// use, IsApply whether the user applied, and isDefault which style to reapply (1 custom,
    /// 2 default).
    /// </summary>
    public class ColorFontSettings : Form
    {
        /// <summary>
        /// Starts as isColorFont. Any confirmed colour or font pick sets it, and Default clears it.
        /// </summary>
        public bool b_ColorChanged;
        public bool IsApply = false;
        /// <summary>
        /// Stays 0 when the dialog is cancelled or simply closed.
        /// </summary>
        public int isDefault = 0;
        private C1FlexGridClassic[] m_Grids;
        private bool m_bFormType;
        private Button btnBackColor = new Button();
        private Button btnForeColor = new Button();
        private Button btnSelColor = new Button();
        private Button btnFont = new Button();
        private Button btnDefault = new Button();
        private Button btnApply = new Button();
        private Button btnCancel = new Button();

        /// <summary>
        /// The single-grid form always passes formType true.
        /// </summary>
        public ColorFontSettings(ref C1FlexGridClassic grid, bool isColorFont)
            : this(new C1FlexGridClassic[] { grid }, isColorFont, true)
        {
        }

        /// <summary>
        /// The two-grid form starts with b_ColorChanged false.
        /// </summary>
        public ColorFontSettings(ref C1FlexGridClassic grid, ref C1FlexGridClassic grid2, bool formType)
            : this(new C1FlexGridClassic[] { grid, grid2 }, false, formType)
        {
        }

        private ColorFontSettings(C1FlexGridClassic[] grids, bool isColorFont, bool formType)
        {
            m_Grids = grids;
            b_ColorChanged = isColorFont;
            m_bFormType = formType;
            this.Text = "Color and Font Settings";
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ClientSize = new Size(250, 150);
            Button[] buttons = { btnBackColor, btnForeColor, btnSelColor, btnFont, btnDefault, btnApply, btnCancel };
            string[] texts = { "Back Color", "Fore Color", "Selection Color", "Font", "Default", "Apply", "Cancel" };
            for (int i = 0; i < buttons.Length; i++)
            {
                buttons[i].Text = texts[i];
                // Two buttons per row: the column is i % 2 and the row is i / 2. For example,
                // Default (i=4) sits at x 10, y 76, and Cancel (i=6) at x 10, y 109.
                buttons[i].SetBounds(10 + (i % 2) * 120, 10 + (i / 2) * 33, 110, 25);
                this.Controls.Add(buttons[i]);
            }
            // Each colour button differs only in the grid property its setter writes.
            btnBackColor.Click += delegate { PickColor(delegate(C1FlexGridClassic g, Color c) { g.BackColor = c; }); };
            btnForeColor.Click += delegate { PickColor(delegate(C1FlexGridClassic g, Color c) { g.ForeColor = c; }); };
            btnSelColor.Click += delegate { PickColor(delegate(C1FlexGridClassic g, Color c) { g.BackColorSel = c; }); };
            btnFont.Click += new EventHandler(btnFont_Click);
            btnDefault.Click += delegate { b_ColorChanged = false; isDefault = 2; IsApply = true; this.Close(); };
            btnApply.Click += delegate { isDefault = 1; IsApply = true; this.Close(); };
            btnCancel.Click += delegate { IsApply = false; this.Close(); };
        }

        /// <summary>Names the dialog after the form whose grids it edits.</summary>
        public void ColorFontSetFormName(Form frm, bool formType)
        {
            this.Text = frm.Text + " - Color and Font Settings";
            // This replaces the formType given to the constructor.
            m_bFormType = formType;
        }

        public void disableSelFont()
        {
            btnSelColor.Enabled = false;
        }

        private void PickColor(Action<C1FlexGridClassic, Color> apply)
        {
            using (ColorDialog dlg = new ColorDialog())
            {
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    // The same colour goes to every grid in m_Grids.
                    foreach (C1FlexGridClassic grid in m_Grids)
                        apply(grid, dlg.Color);
                    b_ColorChanged = true;
                }
            }
        }

        private void btnFont_Click(object sender, EventArgs e)
        {
            using (FontDialog dlg = new FontDialog())
            {
                // The dialog opens on the first grid's font, and the chosen font is then set on
                // all grids.
                dlg.Font = m_Grids[0].Font;
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    foreach (C1FlexGridClassic grid in m_Grids)
                        grid.Font = dlg.Font;
                    b_ColorChanged = true;
                }
            }
        }
    }
}
