/*
 * Shuts down the chart form's live data feeds, redraws the chart when Enter is pressed in the
 * selector boxes, and preloads a chosen symbol into those boxes. Closing the form, the exit menu
 * item and unsubscribe() each run the same teardown: for each of four updater/record pairs, the
 * updater is unsubscribed and then its record is reset, and m_underUpdater is unsubscribed last.
 * LoadInitialSubscribe sets the exchange first and then the other fields before switching to
 * intraday and drawing. SetValues reaches that method through the static m_Graph instance.
 */
using System;
using System.Timers;
using System.Windows.Forms;
using STOCKCHARTXLib;
using SubscribSymbols.gclass;


namespace LorvaNor
{
	public partial class Graph : MagicForm
	{
		private void btnZoomOut_Click(object sender, System.EventArgs e)
		{	
			isZoom = false;
			// Toolbar items 7 through 15 are addressed by position, so reordering toolStrip2
			// changes which buttons get re-enabled here.
			toolStrip2.Items[7].Enabled = true;
			toolStrip2.Items[8].Enabled = true;
			toolStrip2.Items[9].Enabled = true;
			toolStrip2.Items[10].Enabled = true;
			toolStrip2.Items[11].Enabled = true;
			toolStrip2.Items[12].Enabled = true;
			toolStrip2.Items[13].Enabled = true;
			toolStrip2.Items[14].Enabled = true;
			toolStrip2.Items[15].Enabled = true;
			lineStudyToolStripMenuItem.Enabled = true;

			m_stockchart.ResetZoom();	
		}

		private void Graph_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
		}

		private void Graph_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
		{
			// Each updater is unsubscribed before its record is cleared, so the record is reset
			// only after its feed has stopped.
			m_InitialRecUpdater.UnSubscribe();
			m_InitialRecord.ResetContent();
			m_recUpdater.UnSubscribe();
			m_record.ResetContent();
			m_InitialIndexRecUpdater.UnSubscribe();
			m_InitialIndexRecord.ResetContent();
			m_recIndexUpdater.UnSubscribe();
			m_indexRecord.ResetContent();
			m_underUpdater.UnSubscribe();
		}

		public void exitToolStripMenuItem_Click(object sender, System.EventArgs e)
		{
			m_InitialRecUpdater.UnSubscribe();
			m_InitialRecord.ResetContent();
			m_recUpdater.UnSubscribe();
			m_record.ResetContent();
			m_InitialIndexRecUpdater.UnSubscribe();
			m_InitialIndexRecord.ResetContent();
			m_recIndexUpdater.UnSubscribe();
			m_indexRecord.ResetContent();
			m_underUpdater.UnSubscribe();
			// Close raises FormClosing, so Graph_FormClosing runs the same unsubscribe sequence a
			// second time.
			this.Close();
		}

		public void unsubscribe()
		{
			m_InitialRecUpdater.UnSubscribe();
			m_InitialRecord.ResetContent();
			m_recUpdater.UnSubscribe();
			m_record.ResetContent();
			m_InitialIndexRecUpdater.UnSubscribe();
			m_InitialIndexRecord.ResetContent();
			m_recIndexUpdater.UnSubscribe();
			m_indexRecord.ResetContent();
			m_underUpdater.UnSubscribe();
		}

		private void cmbIndex_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			if(e.KeyCode == Keys.Return)
			{
				// FindString returns -1 when no item starts with the typed text, which clears the
				// selection before showChart runs.
				cmbIndex.SelectedIndex = cmbIndex.FindString(cmbIndex.Text);
				showChart();
			
			}
		}
		private void cmbOptType_KeyDown(object sender, KeyEventArgs e)
		{
			if(e.KeyCode == Keys.Return)
			{
				// Enter redraws only when a symbol is selected.
				if(cmbSymbol.SelectedItem!=null) {
					showChart(); }
			}
		}

		private void todateTimePicker_KeyDown(object sender, KeyEventArgs e)
		{
			if(e.KeyCode == Keys.Return)
			{
				if(cmbSymbol.SelectedItem!=null) {
					showChart(); }
			}
		}
		private void cmbIndexExg_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			if(e.KeyCode == Keys.Return)
			{
				// Falls back to the typed text; FindString is a case-insensitive prefix match, so
				// typing "ab" selects the first item starting with "AB".
				string indexExg = cmbIndexExg.SelectedItem != null ? cmbIndexExg.SelectedItem.ToString() : cmbIndexExg.Text;
				cmbIndexExg.SelectedIndex = cmbIndexExg.FindString(indexExg);
				showChart();
				m_stockchart.Refresh();
			}
		}

		public void LoadInitialSubscribe(SelectedSymbol a_Symbol)
		{
			cmbExchange.SelectedItem = a_Symbol.strExchange;
			// Setting SelectedItem in code does not raise SelectionChangeCommitted, so the handler
			// is called directly.
			cmbExchange_SelectionChangeCommitted(null, null);
			// Null or empty fields are skipped, leaving that box's current value.
			if(a_Symbol.strInstType!="" && a_Symbol.strInstType!=null) {
			cmbInstType.SelectedItem=a_Symbol.strInstType;
			}
 
			if(a_Symbol.strSymbol!="" && a_Symbol.strSymbol!=null)
				cmbSymbol.Text=a_Symbol.strSymbol;
			else
				cmbSymbol.SelectedIndex=0;

			if(a_Symbol.strVenuScripCode!="" && a_Symbol.strVenuScripCode!=null) {
				cmbScripcode.Text=a_Symbol.strVenuScripCode; }
 
			if(a_Symbol.strSeries!="" && a_Symbol.strSeries!=null) {
				cmbSeries.Text=a_Symbol.strSeries; }
 
			if(a_Symbol.strExpDate!="" && a_Symbol.strExpDate!=null) {
				cmbDate.SelectedItem=a_Symbol.strExpDate; }
 
			if(a_Symbol.strStrike!="" && a_Symbol.strStrike!=null) {
				cmbStrike.Text=a_Symbol.strStrike;} 
			if(a_Symbol.strOptType!="" && a_Symbol.strOptType!=null) {
				cmbOptType.SelectedIndex=cmbOptType.FindString(a_Symbol.strOptType); }
			m_intraDay.Checked=true;
			showChart();		
		}
        public static void SetValues(SelectedSymbol a_Symbol)
        {
            // m_Graph must already be assigned, or this call throws.
            m_Graph.LoadInitialSubscribe(a_Symbol);

        }

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Owned components are released only on an explicit Dispose, not from finalization.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
	}
}
