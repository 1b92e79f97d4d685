/*
 * Shows one market index's name, value and percent change on three tool-strip labels and two text
 * boxes that the caller owns. The constructor builds a record with fields for fids 40, 10 and 12
 * and binds it to a RecordUpdater. Subscribe resets that record, sets its name and exchange,
 * passes it to ExchangeHelper.GetRIC and starts the updater. Updates arrive through UpdateWatch,
 * and DoUpdate moves them onto the text boxes' UI thread before it writes the formatted numbers,
 * the arrow image and the colours. The name is stored with single ampersands and shown with
 * doubled ones, because a lone & in label text marks a mnemonic.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using SubscribSymbols.gclass;

namespace SubscribSymbols.MarketWatch
{
    public class IndexMdi: MagicForm
    {
        #region Delegates 
        private delegate void TimerDelegate(int nIDEvent);
        #endregion

        #region Private Data members

        /// <summary>
        /// Created once in the constructor and bound to m_record, so every later Subscribe and
        /// UnSubscribe works on that same record.
        /// </summary>
        RecordUpdater m_recUpdate;
        CiRecord m_record;
        private ToolStripLabel Name;
        private ToolStripLabel Value;
        private ToolStripLabel Percent;
        private TextBox txtValue,txtPercent;
        /// <summary>
        /// Has the same signature as DoUpdate, so DoUpdate can post itself back through
        /// BeginInvoke.
        /// </summary>
        private delegate void DoUpdateDelegate(CiRecord a_rec);
        /// <summary>
        /// Holds the last percent change read in DoUpdate. Its sign picks the Value label's colour
        /// in UpDownColorIndex.
        /// </summary>
        double diff;
        /// <summary>
        /// Stays null when the default exchange is not among the current exchanges.
        /// </summary>
        private ExchangeHelper a_ExgHelper;

        #endregion Private Data members

        #region Constructor
        /// <summary>
        /// The labels and text boxes are kept and written directly, so every change made here
        /// appears on the caller's own controls.
        /// </summary>
        public IndexMdi(ref ToolStripLabel idxName, ref ToolStripLabel idxValue, ref ToolStripLabel idxPercent, TextBox txtt1, TextBox txtt2)
		{
            Name = idxName;
            Value = idxValue;
            Percent = idxPercent;
            txtValue = txtt1;
            txtPercent = txtt2;

            Name.BackColor = System.Drawing.SystemColors.Control;
            Value.BackColor = System.Drawing.SystemColors.Control;
            Percent.BackColor = System.Drawing.SystemColors.Control;

            //sets the record for the display
            m_record = new CiRecord();
            // Registers this form with the record before its fields are added.
            m_record.SetDisplayForm(this);
            CiField field_NAME = new CiField(40);

            // Fids 40, 10 and 12 must match the GetFieldByFid lookups in DoUpdate, or those
            // lookups return null and no update is shown.
            m_record.Add(40, ref field_NAME, 7);

            CiField field_VALUE = new CiField(10);
            m_record.Add(10, ref field_VALUE, 1);

            CiField field_PCTCHANGE = new CiField(12);
            m_record.Add(12, ref field_PCTCHANGE, 2);

            // The updater gets the record by ref, so it sees the same object that Subscribe later
            // refills.
            m_recUpdate = new RecordUpdater();
            m_recUpdate.SetDisplayRecord(ref m_record);

            string defaultExg = MdiTrading.DefaultExchange;
            // The ContainsKey guard avoids the KeyNotFoundException that the indexer would throw
            // for a missing exchange.
            if (MdiTrading.CurrentExchanges.ContainsKey(defaultExg))
            {
                a_ExgHelper = MdiTrading.CurrentExchanges[defaultExg];
            }
		}
        #endregion
        public void InitialSubscribe(string Idx, string exg, string txtTdx)
        {
        }
        /// <summary>
        /// The old subscription is cancelled and the record cleared before it is renamed, so no
        /// late update for the previous index is drawn under the new name.
        /// </summary>
        public void Subscribe(string indexName, string Exchange)
        {
            if (m_record != null)
            {
                m_recUpdate.UnSubscribe();
                m_record.ResetContent();
            }   
        
                // The name comes in display form. For example "A&&B" is stored as "A&B", and
                // SetData doubles it back for the label.
                m_record.p_strName = indexName.Replace("&&", "&");
                m_record.p_Exchange = Exchange;
                m_record.SetFieldDisplayFormat();
                ExchangeHelper.GetRIC(ref m_record);

                // Runs before Subscribe, so the new name and blank values are already shown when
                // the first update arrives.
                SetData(m_record);

                m_recUpdate.Subscribe();
        }

        public void Unsubscribe()
        {
            m_recUpdate.UnSubscribe();
            m_record.ResetContent();

            ClearData();
        }

        private void ClearData()
        {
            Name.Text = "";
            Value.Text = "";
            Percent.Text = "";
            // Removes the arrow left from the last index.
            Name.Image = null;
        }


        private void SetData(CiRecord a_rec)
        {
            string strName = a_rec.p_strName.Replace("&", "&&");
            // The label's control Name is set to the display text as well as its Text.
            Name.Name = strName;
            Name.Text = strName;

            Value.Text = "";
            Percent.Text = "";

            //to change the colors of the boxes back to the normal off the texts.
            Name.BackColor = System.Drawing.SystemColors.Control;
            Value.BackColor = System.Drawing.SystemColors.Control;
            Percent.BackColor = System.Drawing.SystemColors.Control;
            
        }


        public override void UpdateWatch(CiRecord rec)
        {
            DoUpdate(rec);
        }

        public void DoUpdate(CiRecord a_rec)
        {
            try
            {
                // Updates can arrive on a non-UI thread. The call is posted asynchronously to
                // whichever text box needs it, and that second call runs on the UI thread and
                // takes the else branch.
                if (txtValue.InvokeRequired)
                {
                    DoUpdateDelegate a_DoUpdateHandler = DoUpdate;
                    txtValue.BeginInvoke(a_DoUpdateHandler, new Object[] { a_rec });
                    return;
                }
                else if (txtPercent.InvokeRequired)
                {
                    DoUpdateDelegate a_DoUpdateHandler = DoUpdate;
                    txtPercent.BeginInvoke(a_DoUpdateHandler, new Object[] { a_rec });
                    return;

                }
                else
                {
                    CiField field_NAME = a_rec.GetFieldByFid(40);
                    CiField field_VALUE = a_rec.GetFieldByFid(10);
                    CiField field_PCTCHANGE = a_rec.GetFieldByFid(12);

                    // Only the name and value are null-checked. A missing fid 12 throws here, and
                    // the catch below logs it.
                    if (field_NAME != null && field_VALUE != null)
                    {
                        // p_Data is cast to double, so any other type throws and ends up in the
                        // catch. Only the percent text is trimmed.
                        txtValue.Text = ((double)field_VALUE.p_Data).ToString(field_VALUE.SetGetPrecision);
                        txtPercent.Text = ((double)field_PCTCHANGE.p_Data).ToString(field_PCTCHANGE.SetGetPrecision).Trim();
                        Value.Text = txtValue.Text;
                        Percent.Text = txtPercent.Text;
                        diff = (double)field_PCTCHANGE.p_Data;

                        // Updated is set back to Normal, so each change shows its arrow and colour
                        // once. The colour follows the sign of the percent change: 0.35 gives
                        // blue, -1.2 gives red and 0 gives black.
                        if (field_VALUE.p_State == (int)ScState.Updated)
                        {
                            field_VALUE.p_State = (int)ScState.Normal;
                            if (field_VALUE.p_ShowIndicator == true)
                            {
                                IndicatorChange(field_VALUE.p_Indicator);
                                UpDownColorIndex(diff, Value);
                            }
                        }

                        if (field_PCTCHANGE.p_State == (int)ScState.Updated)
                        {
                            field_PCTCHANGE.p_State = (int)ScState.Normal;
                        }
                    }
                }
            }
            catch
            {
                // Every exception from the reads and writes above ends up here. The log line is
                // prefixed with the Value label's current text.
                MdiTrading.pLogger.WriteLine(LogType.Error, Value.Text + "Index Error");
            }
        }

        /// <summary>
        /// 'U' gives a blue background and 'D' a red one, both with white text. 'E' and any other
        /// character leave the label as it was.
        /// </summary>
        public void TextColorBlink(char indicator, ToolStripLabel lblShow)
        {
            if (indicator.Equals('E'))
                return;
            else if (indicator.Equals('U'))
            {
                lblShow.BackColor = System.Drawing.Color.Blue;
                lblShow.ForeColor = System.Drawing.Color.White;
            }
            else if (indicator.Equals('D'))
            {
                lblShow.BackColor = System.Drawing.Color.Red;
                lblShow.ForeColor = System.Drawing.Color.White;
            }

        }

        /// <summary>
        /// Only the foreground changes. The background is left as it is.
        /// </summary>
        public void UpDownColorIndex(double diff,  ToolStripLabel lblShow)
        {
            if (diff > 0)
            {
                lblShow.ForeColor = System.Drawing.Color.Blue;
            }
            else if(diff < 0)
            {
                lblShow.ForeColor = System.Drawing.Color.Red;
            }
            else
            {
                lblShow.ForeColor = System.Drawing.Color.Black;
            }

        }

        /// <summary>
        /// Any character other than 'E', 'U' or 'D' leaves the previous image in place.
        /// </summary>
        public void IndicatorChange(char indicator)
        {
            if (indicator.Equals('E'))
            {
                Name.Image = global::SubscribSymbols.Properties.Resources.normalarrow;
            }
            else if (indicator.Equals('U'))
            {
                Name.Image = global::SubscribSymbols.Properties.Resources.uparrow;
            }
            else if (indicator.Equals('D'))
            {
                Name.Image = global::SubscribSymbols.Properties.Resources.downarrow1;
            }
        }

     /// <summary>
     /// The background is reset first, even for 'E', which clears a colour set by TextColorBlink.
     /// </summary>
     public void TextColorChange(char indicator, ToolStripLabel lblShow)
        {
            lblShow.BackColor = System.Drawing.SystemColors.Control;
            if (indicator.Equals('E'))
                return;
            else if (indicator.Equals('U'))
            {
                lblShow.ForeColor = System.Drawing.Color.Blue;
            }
            else if (indicator.Equals('D'))
            {
                lblShow.ForeColor = System.Drawing.Color.Red;
            }
        }

    }
}
