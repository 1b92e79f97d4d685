/*
 * Lets the user pick instruments to add to a watch and mark its current rows for removal, all held
 * in the dialog until OK. Choosing an exchange fills the symbol combo from
 * MdiTrading.CurrentExchanges, and choosing a symbol fills the series combo. Add queues a new
 * symbol, within the row cap. Remove either marks an existing key as removed or drops a queued
 * symbol, and FillList then redraws the list. On OK the queued symbols and removed keys are
 * appended to the lists passed to SetWatchInAddSymbol, so that call has to come before OK.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using SubscribSymbols.gclass;

namespace SubscribSymbols.MarketWatch
{
    /// <summary>
    /// Dialog that adds instruments to a watch and removes its current ones. The symbols picked
    /// (exchange, symbol, series) and the keys of the removed rows go into the caller's lists,
    /// given by SetWatchInAddSymbol; isOkClick tells the caller to apply them.
    /// </summary>
    public class AddInstruments : Form
    {
        /// <summary>
        /// False until OK is clicked, and set back to false by Cancel. The caller reads it after
        /// the dialog closes.
        /// </summary>
        public bool isOkClick = false;
        protected int m_MaxRows;
        protected List<SelectedSymbol> m_AddList = new List<SelectedSymbol>();
        protected List<int> m_DeletedList = new List<int>();
        /// <summary>
        /// Symbols added in this session. They are not checked against each other, so adding the
        /// same pick twice queues it twice.
        /// </summary>
        protected List<SelectedSymbol> m_Pending = new List<SelectedSymbol>();
        /// <summary>
        /// Keys from m_CurrentInst that the user removed. A removed key is no longer listed, so it
        /// cannot be selected and added a second time.
        /// </summary>
        protected List<int> m_Removed = new List<int>();
        /// <summary>
        /// Replaced by the caller's dictionary in SetCurrentInstruments. The dialog reads it and
        /// never changes it.
        /// </summary>
        protected Dictionary<int, CiRecord> m_CurrentInst = new Dictionary<int, CiRecord>();

        protected ComboBox cmbExchange = new ComboBox();
        protected ComboBox cmbSymbol = new ComboBox();
        protected ComboBox cmbSeries = new ComboBox();
        protected ListBox lstInstruments = new ListBox();
        protected Button btnAdd = new Button();
        protected Button btnRemove = new Button();
        protected Button btnOk = new Button();
        protected Button btnCancel = new Button();

        public AddInstruments(int maxRows)
        {
            m_MaxRows = maxRows;
            this.Text = "Add Instruments";
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ClientSize = new Size(420, 300);
            cmbExchange.SetBounds(10, 10, 100, 21);
            cmbSymbol.SetBounds(115, 10, 160, 21);
            cmbSeries.SetBounds(280, 10, 60, 21);
            btnAdd.SetBounds(345, 10, 65, 23);
            lstInstruments.SetBounds(10, 40, 400, 210);
            lstInstruments.SelectionMode = SelectionMode.MultiExtended;
            btnRemove.SetBounds(10, 262, 80, 25);
            btnOk.SetBounds(250, 262, 75, 25);
            btnCancel.SetBounds(335, 262, 75, 25);
            btnAdd.Text = "Add";
            btnRemove.Text = "Remove";
            btnOk.Text = "OK";
            btnCancel.Text = "Cancel";
            cmbExchange.DropDownStyle = ComboBoxStyle.DropDownList;
            this.Controls.AddRange(new Control[] { cmbExchange, cmbSymbol, cmbSeries, btnAdd, lstInstruments, btnRemove, btnOk, btnCancel });
            // The exchange names are the keys of CurrentExchanges. The same strings are used as
            // keys again in the combo handlers.
            foreach (string exchange in MdiTrading.CurrentExchanges.Keys)
                cmbExchange.Items.Add(exchange);
            cmbExchange.SelectedIndexChanged += new EventHandler(cmbExchange_SelectedIndexChanged);
            cmbSymbol.SelectedIndexChanged += new EventHandler(cmbSymbol_SelectedIndexChanged);
            btnAdd.Click += new EventHandler(btnAdd_Click);
            btnRemove.Click += new EventHandler(btnRemove_Click);
            btnOk.Click += new EventHandler(btnOk_Click);
            btnCancel.Click += new EventHandler(btnCancel_Click);
            // This runs after the handlers are attached, so selecting the first exchange also
            // fills the symbol and series combos before the dialog opens.
            if (cmbExchange.Items.Count > 0)
                cmbExchange.SelectedIndex = 0;
        }

        public void SetCurrentInstruments(Dictionary<int, CiRecord> m_CurrentInst, string strSector)
        {
            // strSector is not used here.
            this.m_CurrentInst = m_CurrentInst;
            FillList();
        }

        public void SetWatchInAddSymbol(ref List<SelectedSymbol> a_AddSymWatch, ref List<int> a_DeletedSymWatch)
        {
            // Only the references are kept. btnOk_Click appends to these same list objects, which
            // is how the results reach the caller.
            m_AddList = a_AddSymWatch;
            m_DeletedList = a_DeletedSymWatch;
        }

        protected int RowCount
        {
            // The number of rows the watch would have after OK. For example, 10 current, 2 removed
            // and 3 queued give 11.
            get { return m_CurrentInst.Count - m_Removed.Count + m_Pending.Count; }
        }

        protected void FillList()
        {
            lstInstruments.Items.Clear();
            foreach (KeyValuePair<int, CiRecord> rec in m_CurrentInst)
            {
                // Current rows carry their dictionary key. Queued symbols get key -1 and keep
                // their SelectedSymbol, so Remove can tell the two kinds apart and find the entry
                // again.
                if (!m_Removed.Contains(rec.Key))
                    lstInstruments.Items.Add(new InstrumentItem(rec.Key, rec.Value.p_Exchange + " " + rec.Value.p_strName + " " + rec.Value.p_strSeries));
            }
            foreach (SelectedSymbol sym in m_Pending)
                lstInstruments.Items.Add(new InstrumentItem(-1, sym.strExchange + " " + sym.strSymbol + " " + sym.strSeries) { Symbol = sym });
        }

        private void cmbExchange_SelectedIndexChanged(object sender, EventArgs e)
        {
            ExchangeHelper exg = MdiTrading.CurrentExchanges[cmbExchange.SelectedItem.ToString()];
            exg.SetAllSymbols(ref cmbSymbol);
            if (cmbSymbol.Items.Count > 0)
                cmbSymbol.SelectedIndex = 0;
        }

        private void cmbSymbol_SelectedIndexChanged(object sender, EventArgs e)
        {
            ExchangeHelper exg = MdiTrading.CurrentExchanges[cmbExchange.SelectedItem.ToString()];
            // Series are looked up by the symbol combo's text, so a symbol typed by hand is used
            // as well.
            exg.GetSeriesCombo(ref cmbSeries, cmbSymbol.Text);
            if (cmbSeries.Items.Count > 0)
                cmbSeries.SelectedIndex = 0;
        }

        private void btnAdd_Click(object sender, EventArgs e)
        {
            // Nothing happens when no exchange is selected or the symbol text is blank. An empty
            // series is allowed.
            if (cmbExchange.SelectedItem == null || cmbSymbol.Text.Trim() == "")
                return;
            // With m_MaxRows 20, Add is refused once RowCount reaches 20.
            if (RowCount >= m_MaxRows)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message20") + " " + m_MaxRows + " " + MdiTrading.resources.GetString("rows are allowed"));
                return;
            }
            SelectedSymbol sym = new SelectedSymbol();
            sym.strExchange = cmbExchange.SelectedItem.ToString();
            sym.strSymbol = cmbSymbol.Text.Trim();
            sym.strSeries = cmbSeries.Text.Trim();
            m_Pending.Add(sym);
            FillList();
        }

        private void btnRemove_Click(object sender, EventArgs e)
        {
            // The loop changes only m_Removed and m_Pending, not the list box items. FillList
            // rebuilds the list once the loop is done.
            foreach (InstrumentItem item in lstInstruments.SelectedItems)
            {
                if (item.Key >= 0)
                    m_Removed.Add(item.Key);
                else
                    m_Pending.Remove(item.Symbol);
            }
            FillList();
        }

        protected virtual void btnOk_Click(object sender, EventArgs e)
        {
            // This is virtual so that AddSecurities can save each queued symbol first and then
            // call this method.
            m_AddList.AddRange(m_Pending);
            m_DeletedList.AddRange(m_Removed);
            isOkClick = true;
            this.Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            isOkClick = false;
            this.Close();
        }

        /// <summary>
        /// A list box entry. ToString gives the text the ListBox shows, and Key is -1 for queued
        /// symbols.
        /// </summary>
        protected class InstrumentItem
        {
            public int Key;
            public string Text;
            public SelectedSymbol Symbol;
            public InstrumentItem(int key, string text) { Key = key; Text = text; }
            public override string ToString() { return Text; }
        }
    }
}
