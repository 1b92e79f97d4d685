/*
 * Runs a small dialog for picking an exchange, a symbol and a series, and passes the choice to a
 * parent watch form. Choosing an exchange runs LoadSymbol, which fills the symbol list from that
 * exchange's ExchangeHelper and selects the first entry. That selection runs LoadSeries, which
 * fills the series list for the symbol. Pressing Enter in the symbol or series box matches the
 * typed text against the list and calls SymbolAdd, which builds a SelectedSymbol for the parent
 * and closes the dialog. SetWatchInAddSymbol must set the parent first; without it, SymbolAdd only
 * closes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace SubscribSymbols.MarketWatch
{
    public class frmAddSymbols : Form
    {
        private IContainer components = null;

        private ComboBox cmbAddSymbol;

        private ComboBox cmbMarket;

        private Label label1;

        private Label label2;

        private Label label3;

        private ComboBox cmbSeries;

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The symbol box keeps the default editable style so the user can type a symbol, while the
        /// exchange and series boxes are pick-only lists. The tab order runs symbol (0), series
        /// (1), then exchange (2). The series box shares the symbol box's KeyDown handler.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmAddSymbols));
            this.cmbAddSymbol = new ComboBox();
            this.cmbMarket = new ComboBox();
            this.label1 = new Label();
            this.label2 = new Label();
            this.label3 = new Label();
            this.cmbSeries = new ComboBox();
            base.SuspendLayout();
            this.cmbAddSymbol.DropDownHeight = 0x90;
            this.cmbAddSymbol.Font = new Font("Tahoma", 9f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.cmbAddSymbol.FormattingEnabled = true;
            this.cmbAddSymbol.IntegralHeight = false;
            this.cmbAddSymbol.Location = new Point(0x59, 0x16);
            this.cmbAddSymbol.MaxDropDownItems = 5;
            this.cmbAddSymbol.Name = "cmbAddSymbol";
            this.cmbAddSymbol.Size = new Size(0x70, 0x16);
            this.cmbAddSymbol.TabIndex = 0;
            this.cmbAddSymbol.SelectionChangeCommitted += new EventHandler(this.cmbAddSymbol_SelectionChangeCommitted);
            this.cmbAddSymbol.SelectedIndexChanged += new EventHandler(this.cmbAddSymbol_SelectedIndexChanged);
            this.cmbAddSymbol.KeyPress += new KeyPressEventHandler(this.cmbAddSymbol_KeyPress);
            this.cmbAddSymbol.TextChanged += new EventHandler(this.cmbAddSymbol_TextChanged);
            this.cmbAddSymbol.KeyDown += new KeyEventHandler(this.cmbAddSymbol_KeyDown);
            this.cmbMarket.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbMarket.FormattingEnabled = true;
            this.cmbMarket.IntegralHeight = false;
            this.cmbMarket.Location = new Point(12, 0x17);
            this.cmbMarket.Name = "cmbMarket";
            this.cmbMarket.Size = new Size(0x47, 0x15);
            this.cmbMarket.Sorted = true;
            this.cmbMarket.TabIndex = 2;
            this.cmbMarket.SelectionChangeCommitted += new EventHandler(this.cmbMarket_SelectionChangeCommitted);
            this.cmbMarket.SelectedIndexChanged += new EventHandler(this.cmbMarket_SelectedIndexChanged);
            this.cmbMarket.KeyDown += new KeyEventHandler(this.cmbMarket_KeyDown);
            this.label1.AutoSize = true;
            this.label1.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.label1.Location = new Point(12, 7);
            this.label1.Name = "label1";
            this.label1.Size = new Size(0x36, 13);
            this.label1.TabIndex = 2;
            this.label1.Text = "Exchange";
            this.label2.AutoSize = true;
            this.label2.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.label2.Location = new Point(90, 7);
            this.label2.Name = "label2";
            this.label2.Size = new Size(0x29, 13);
            this.label2.TabIndex = 3;
            this.label2.Text = "Symbol";
            this.label3.AutoSize = true;
            this.label3.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.label3.Location = new Point(0xcf, 7);
            this.label3.Name = "label3";
            this.label3.Size = new Size(0x24, 13);
            this.label3.TabIndex = 5;
            this.label3.Text = "Series";
            this.cmbSeries.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbSeries.FormattingEnabled = true;
            this.cmbSeries.IntegralHeight = false;
            this.cmbSeries.Location = new Point(0xcf, 0x16);
            this.cmbSeries.Name = "cmbSeries";
            this.cmbSeries.Size = new Size(0x2c, 0x15);
            this.cmbSeries.Sorted = true;
            this.cmbSeries.TabIndex = 1;
            this.cmbSeries.KeyDown += new KeyEventHandler(this.cmbAddSymbol_KeyDown);
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new Size(260, 0x45);
            base.Controls.Add(this.label3);
            base.Controls.Add(this.cmbSeries);
            base.Controls.Add(this.label2);
            base.Controls.Add(this.label1);
            base.Controls.Add(this.cmbMarket);
            base.Controls.Add(this.cmbAddSymbol);
            base.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            base.FormBorderStyle = FormBorderStyle.FixedSingle;
            base.Icon = (Icon)resources.GetObject("$this.Icon");
            base.KeyPreview = true;
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.Name = "frmAddSymbols";
            base.ShowInTaskbar = false;
            base.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Add Symbols";
            base.KeyDown += new KeyEventHandler(this.frmAddSymbols_KeyDown);
            base.Load += new EventHandler(this.AddSymbols_Load);
            base.ResumeLayout(false);
            base.PerformLayout();
        }
        public SubscribSymbols.gclass.CMHelper cmHelp = new SubscribSymbols.gclass.CMHelper();

        private gclass.MagicForm ParentWatch;

        private string Sector;

        public C1.Win.C1FlexGrid.Classic.C1FlexGridClassic FlexGridClass;

        private int Row;

        private int Column;

        public frmAddSymbols()
        {
            InitializeComponent();
            Row = 0;
            Column = 0;

            try
            {
                // Only exchanges whose type is "CM" or "MF" are offered. The list is sorted, so
                // the order in which CurrentExchanges is enumerated does not matter.
                foreach (SubscribSymbols.gclass.ExchangeHelper Exg in SubscribSymbols.gclass.MdiTrading.CurrentExchanges.Values)
                {
                    if (Exg.SetGetExgType.Equals("CM") || Exg.SetGetExgType.Equals("MF"))
                    {
                        cmbMarket.Items.Add(Exg.SetGetExgName);
                    }
                }
                
                if (cmbMarket.Items.Contains("NSE"))
                {                    
                    cmbMarket.SelectedItem = "NSE";
                    // The series must be set after the exchange. Selecting the exchange
                    // repopulates the symbol list and then the series list through the change
                    // handlers, which would wipe an earlier series choice.
                    cmbSeries.SelectedItem = "EQ";
                }
                else
                {
                    cmbMarket.SelectedIndex = 0;
                }
                
            }
            catch
            {
                // do noting....
            }
        }
        private void AddSymbols_Load(object sender, EventArgs e)
        {
        }     

        public void SetWatchInAddSymbol(gclass.MagicForm frm, string strsector, string strexg)
        {
            this.StartPosition = FormStartPosition.CenterScreen;
            ParentWatch = frm;
        }
        /// <summary>
        /// If strexg is not in the exchange list, the constructor's default exchange stays
        /// selected.
        /// </summary>
        public void SetWatchInAddSymbol(gclass.MagicForm frm ,string strexg)
        {
            ParentWatch = frm;
            this.StartPosition = FormStartPosition.CenterScreen;
            if (cmbMarket.Items.Contains(strexg))
            {
                cmbMarket.SelectedItem = strexg;
            }
        }
        /// <summary>
        /// Does nothing when no exchange is selected or the selected name has no entry in
        /// CurrentExchanges. SetAllSymbols fills cmbAddSymbol by reference. Selecting index 0 then
        /// fires the symbol box's SelectedIndexChanged handler, which loads the series.
        /// </summary>
        private void LoadSymbol()
        {
            if (cmbMarket.SelectedItem != null)
            {
                if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(cmbMarket.SelectedItem.ToString()))
                {
                    SubscribSymbols.gclass.ExchangeHelper objExgHelper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[cmbMarket.SelectedItem.ToString()];
                    objExgHelper.SetAllSymbols(ref cmbAddSymbol);
                    if (cmbAddSymbol.Items.Count > 0)
                    {
                        cmbAddSymbol.SelectedIndex = 0;
                    }
                }
                else
                {
                    return;
                }
            }
        }

        #region Select series with selected symbol

        private void LoadSeries()
        {
            SubscribSymbols.gclass.ExchangeHelper objExgHelper;
            string Excg = cmbMarket.SelectedItem.ToString();
            // FindString returns the first item that starts with the typed text, or -1. For
            // example, typing "AB" selects the first item beginning with "AB", and typing text
            // that matches nothing clears the selection.
            cmbAddSymbol.SelectedIndex = cmbAddSymbol.FindString(cmbAddSymbol.Text);
            string SymbolName = cmbAddSymbol.Text.ToString();
            if (SubscribSymbols.gclass.MdiTrading.CurrentExchanges.ContainsKey(Excg))
            {
                objExgHelper = SubscribSymbols.gclass.MdiTrading.CurrentExchanges[Excg];
            }
            else
            {
                return;
            }
            objExgHelper.GetSeriesCombo(ref cmbSeries, SymbolName);
        }
        #endregion
        #region " Process Add Symbols to Market Watch "

        /// <summary>
        /// The exchange and symbol must both be selected, or nothing is sent to the parent. The
        /// dialog closes whether or not a symbol was added.
        /// </summary>
        public void SymbolAdd()
        {
            if (ParentWatch != null)
            {
                if (cmbAddSymbol.SelectedItem != null && cmbMarket.SelectedItem != null)
                {
                    SubscribSymbols.gclass.SelectedSymbol objSelSymbol = new SubscribSymbols.gclass.SelectedSymbol();
                    // Snaps the typed series text to the first list item that starts with it, so
                    // SelectedItem reflects what the user typed.
                    cmbSeries.SelectedIndex = cmbSeries.FindString(cmbSeries.Text);
                    objSelSymbol.strExchange = cmbMarket.SelectedItem.ToString();
                    objSelSymbol.strSymbol = cmbAddSymbol.SelectedItem.ToString();
                    objSelSymbol.strSeries = cmbSeries.SelectedItem.ToString();

                    ParentWatch.AddSelectedSymbols(objSelSymbol);
                }
            }
            this.Close();
        }


        #endregion
        /// <summary>
        /// The handler serves both the symbol and series boxes. After the typed symbol text is
        /// resolved, the selection of the box that raised the event decides whether to add the
        /// symbol or show the resource message. Any key other than Enter or Escape opens the
        /// sender's drop-down if it has items.
        /// </summary>
        private void cmbAddSymbol_KeyDown(object sender, KeyEventArgs e)
        {
            ComboBox cbsend = (ComboBox)sender;
            if ((e.KeyCode == Keys.Return))
            {
                cmbAddSymbol.SelectedIndex = cmbAddSymbol.FindString(cmbAddSymbol.Text);
                if (cbsend.SelectedIndex > -1)
                {
                    SymbolAdd();
                }
                else
                {
                    MessageBox.Show(SubscribSymbols.gclass.MdiTrading.resources.GetString("message25"), SubscribSymbols.gclass.MdiTrading.resources.GetString("message26"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, SubscribSymbols.gclass.MdiTrading.msgOptions);              
                }
            }
            else if ((e.KeyCode == Keys.Escape))
            {
                this.Close();
            }
            else
            {
                if (cbsend.Items.Count > 0 && cbsend.DroppedDown == false)
                {
                    cbsend.DroppedDown = true;
                }
            }
        }

        private void cmbAddSymbol_SelectionChangeCommitted(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// When Enter is pressed and the symbol list has items, the symbols are reloaded and focus
        /// moves to the symbol box. Escape returns right after Close so the drop-down is not opened
        /// on a closing form. Every other key, including Enter, falls through and opens the
        /// exchange list.
        /// </summary>
        private void cmbMarket_KeyDown(object sender, KeyEventArgs e)
        {
            if ((e.KeyCode == Keys.Return) && cmbAddSymbol.Items.Count > 0)
            {
                LoadSymbol();
                cmbAddSymbol.Focus();
            }
            else if ((e.KeyCode == Keys.Escape))
            {
                this.Close();
                return;
            }
            if (cmbMarket.Items.Count > 0)
            {
                cmbMarket.DroppedDown = true;
            }
        }

        private void cmbMarket_SelectionChangeCommitted(object sender, EventArgs e)
        {
            LoadSymbol();
            cmbAddSymbol.Focus();
        }

        /// <summary>
        /// Covers changes made in code, such as the constructor's default. The
        /// SelectionChangeCommitted handler covers changes made by the user and also moves focus.
        /// </summary>
        private void cmbMarket_SelectedIndexChanged(object sender, EventArgs e)
        {
            LoadSymbol();
        }

        private void WindowPosition()
        {
            System.Drawing.Point MousePosition = System.Windows.Forms.Control.MousePosition;
            MousePosition = this.PointToClient(MousePosition);
            int x = MousePosition.X - (this.ParentWatch.Width / 2) - 100;
            int y = MousePosition.Y + 80;
            Location = new Point(x, y);
        }
        /// <summary>
        /// KeyPreview is on, so Escape closes the dialog from whichever control has focus.
        /// </summary>
        private void frmAddSymbols_KeyDown(object sender, KeyEventArgs e)
        {
            if ((e.KeyCode == Keys.Escape))
            {
                this.Close();
            }
        }

        private void cmbAddSymbol_KeyPress(object sender, KeyPressEventArgs e)
        {
        }
        

        /// <summary>
        /// Upper-cases the typed symbol as the user types. Assigning Text moves the caret, so the
        /// earlier SelectionStart is restored; for example, typing "ab" with the caret at 2 gives
        /// "AB" with the caret still at 2.
        /// </summary>
        private void cmbAddSymbol_TextChanged(object sender, EventArgs e)
        {
            ComboBox cbox = (ComboBox)sender;
            int cursorPosition = cbox.SelectionStart;
            cbox.Text = cbox.Text.ToUpper();
            
            cbox.SelectionStart = cursorPosition;
        }

        private void cmbAddSymbol_SelectedIndexChanged(object sender, EventArgs e)
        {
            LoadSeries();
        }
    }
}
