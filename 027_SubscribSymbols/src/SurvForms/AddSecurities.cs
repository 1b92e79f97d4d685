using System;
using SubscribSymbols.gclass;

namespace SubscribSymbols.SurvForms
{
    /// <summary>
    /// Dialog of the offline order screen that adds securities to the offline list: each symbol
    /// picked is saved through DBOperations.UpdateOfflineSecurities with its scrip code.
    /// </summary>
    public class AddSecurities : SubscribSymbols.MarketWatch.AddInstruments
    {
        public AddSecurities(int maxRows)
            : base(maxRows)
        {
            this.Text = "Add Securities";
            this.btnRemove.Visible = false;
        }

        protected override void btnOk_Click(object sender, EventArgs e)
        {
            DBOperations operations = new DBOperations();
            foreach (SelectedSymbol sym in m_Pending)
            {
                sym.strVenuScripCode = MdiTrading.CurrentExchanges[sym.strExchange].GetScripCode(sym);
                operations.UpdateOfflineSecurities(sym);
            }
            base.btnOk_Click(sender, e);
        }
    }
}
