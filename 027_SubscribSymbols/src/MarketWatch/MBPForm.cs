/*
 * Runs a price-depth window for one instrument chosen through a row of selector combos. The combo
 * handlers reload the dependent lists from the selected exchange's ExchangeHelper, and addSymol or
 * LoadInitialData then calls Subscribe. Subscribe copies the choice into m_record and m_MWrecord
 * and, for "FO" exchanges, into m_Spotrecord for the underlying, then hands each RecordUpdater the
 * previous RIC. Incoming data comes back through the two UpdateWatch overloads: depth lists fill
 * fgcMBPFAO and single field values fill fgcValues. Both are dropped while IsResetContent is set,
 * and that flag lasts from ResetFAOMBPContent until the next Subscribe. Grid colors, fonts and
 * sizes are restored from saved settings on Load or set to built-in defaults.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using SubscribSymbols.gclass;
using C1.Win.C1FlexGrid;
using C1.Win.C1FlexGrid.Classic;
using OMSMessagingAPI.Messages;


namespace SubscribSymbols.MarketWatch
{
    public partial class MBPForm : MagicForm
    {
        /// <summary>
        /// The first two delegates let the UpdateWatch overloads re-post themselves to the UI
        /// thread through BeginInvoke when a feed thread calls them.
        /// </summary>
        delegate void DoUpdateDelegate(CiRecord a_rec);
        delegate void DoUpdateArrayDelegate(Dictionary<int, ArrayList> a_arrMbpList);
        delegate void TimerDelegate();

        /// <summary>
        /// Holds the subscribed instrument and its RIC from GetRIC with "MB". The combo handlers
        /// compare the current choice against its fields to decide whether to reset the grids.
        /// </summary>
        public CiRecord m_record;
        /// <summary>
        /// Mirrors m_record's instrument fields with the RIC from GetRIC with "FD". Its p_Spot
        /// stays false, so its fields go through the main switch in UpdateWatch(CiRecord).
        /// </summary>
        public CiRecord m_MWrecord;
        /// <summary>
        /// Filled by Subscribe only for "FO" exchanges, with the underlying's name, series and
        /// scrip code. Its p_Spot is true, so UpdateWatch writes only its field 10, into the single
        /// spot cell.
        /// </summary>
        public CiRecord m_Spotrecord;
        /// <summary>
        /// These lists are filled by reference by the exchange helper and then copied item by item
        /// into the symbol, date and strike combos.
        /// </summary>
        public List<string> a_SymList;
        public List<string> a_DateList;
        public List<string> a_strikeList;
        /// <summary>
        /// Each updater is bound to one record in the constructor. Subscribe passes it the RIC
        /// stored in the matching oldRic field.
        /// </summary>
        private RecordUpdater m_recUpdate = new RecordUpdater();
        private RecordUpdater m_MWrecUpdate = new RecordUpdater();
        private RecordUpdater m_SpotrecUpdate = new RecordUpdater();
        /// <summary>
        /// Each holds the RIC of the prior subscription and is passed by ref to
        /// OnSubscribeUnSubscribe. It is then overwritten with the new record's RIC, so the next
        /// Subscribe passes this one. The fields are empty before the first subscription.
        /// </summary>
        String oldRicMbp = "";
        String oldRicWatch = "";
        String oldRicSpot = "";
        Workspace pWrkSpc = null;

        /// <summary>
        /// These are ranges in rows 6 to 8 of fgcValues that are merged for display. They hold the
        /// sector and subsector labels and values, plus the two totals written by SetCalculation.
        /// Both grid setup methods rebuild them, and they are mirrored when MdiTrading.Arabic is
        /// set.
        /// </summary>
        C1.Win.C1FlexGrid.CellRange rngsector;
        C1.Win.C1FlexGrid.CellRange rngsubsect;
        C1.Win.C1FlexGrid.CellRange rngsectVal;
        C1.Win.C1FlexGrid.CellRange rngsubsectVal;
        C1.Win.C1FlexGrid.CellRange rngValue;
        C1.Win.C1FlexGrid.CellRange rngQty;
        C1.Win.C1FlexGrid.CellRange rngGorL;
        C1.Win.C1FlexGrid.CellRange rngMTM;

        String a_strBBQ = "";
        String a_strBBP = "";
        String a_strBSQ = "";
        String a_strBSP = "";

        CTimer m_Timer;
        /// <summary>
        /// These hold the first element of the latest lists for fids 6, 7, 8 and 9, stored by the
        /// list overload of UpdateWatch. CheckChangesMBP compares candidate values against them.
        /// </summary>
        private String strBBQ = "";
        private String strBBP = "";
        private String strBSQ = "";
        private String strBSP = "";

        /// <summary>
        /// The combo change handlers reset the grids only while this is true. LoadInitialData
        /// clears it while it fills the combos and restores the saved value afterwards.
        /// </summary>
        public bool b_AfterLoad = false;
        private bool b_IsMbpInitialData;
        String s = "";
        /// <summary>
        /// Computed in Subscribe. The sector and subsector strings go into the merged value ranges,
        /// and strindustry builds the window caption.
        /// </summary>
        String strSector = " ";
        String strSubSector = " ";
        String strindustry = " ";
        /// <summary>
        /// Flipped, not set, by both Activated and Deactivate. Starting from false, it is true
        /// while the form is active, as long as the two events alternate.
        /// </summary>
        public bool IsActiveMBPFAO = false;
        /// <summary>
        /// ResetFAOMBPContent sets this and Subscribe clears it. While it is true, both UpdateWatch
        /// overloads return at once, so data that arrives between a reset and the next subscription
        /// never reaches the grids.
        /// </summary>
        Boolean IsResetContent = false;
        private MdiTrading frmMdi;
        /// <summary>
        /// LoadCols fills this and the next lists in Load. colWidth holds all fgcMBPFAO widths
        /// followed by all fgcValues widths. colorFont holds the saved colors and fonts by
        /// position, as read in setCustomColors.
        /// </summary>
        Dictionary<string, bool> colDetails;

        /// <summary>
        /// Copied from the grid back colors in setCustomColors. The values grid is applied second,
        /// so its colors are the ones kept.
        /// </summary>
        private Color buyRowColor;
        private Color sellRowColor;
        Boolean isSaved = false;
        List<Int32> colWidth;
        List<string> colorFont = null;
        List<int> columnWidth;
        List<int> frmSize;
        /// <summary>
        /// When not null, this is parsed with Boolean.Parse into isMbpRestre. While isMbpRestre is
        /// true, the sizes in columnWidth and frmSize replace the defaults. Every grid setup path
        /// clears isMbpRestre again once it has used it.
        /// </summary>
        private string isColWidSet;
        private bool isMbpRestre = false;
        Dictionary<string, int> m_WidthDict = new Dictionary<string, int>();
        public OMSDTOFactory lobjDTOFactory;
        ExchangeHelper a_ExgHelper = null;
        /// <summary>
        /// Format string from the exchange helper, used for every double written into either grid.
        /// It is updated when an exchange is chosen, in LoadInitialData(SelectedSymbol), and for
        /// each row in SetCalculation.
        /// </summary>
        string nPrecision = "";
        public bool b_LtradePrice = false;
        /// <summary>
        /// When not null, every new value of field 10 in UpdateWatch(CiRecord) reruns
        /// SetCalculation over this table, using that value as the price.
        /// </summary>
        DataTable d_Table = null;
        SelectedSymbol a_Symbol = null;

        /// <summary>
        /// InitializeComponent runs first so the grids exist before cell ranges are taken from
        /// fgcValues at the end of the constructor.
        /// </summary>
        public MBPForm()
        {
            InitializeComponent();

            foreach (String key in MdiTrading.CurrentExchanges.Keys)
            {
                // Every current exchange key except this one fixed key is offered in the exchange
                // selector.
                if (!key.Equals("NSEMF") )
                {
                    cmbExchange.Items.Add(key);
                }
            }

            colDetails = new Dictionary<string, bool>();
            colorFont = new List<string>();
            colWidth = new List<int>();

            a_DateList = new List<string>();
            a_strikeList = new List<string>();
            a_SymList = new List<string>();

            columnWidth = new List<int>();
            frmSize = new List<int>();
            
            // m_record loads the MdiTrading.MBPFid field set, while the spot and watch records
            // below load MdiTrading.WatchFid. Each record is tied to this form with SetDisplayForm
            // and bound to its own updater by ref.
            m_record = new CiRecord();
            m_record.SetDisplayForm(this);
            m_record.LoadFIDs(MdiTrading.MBPFid);
            m_recUpdate = new RecordUpdater();
            m_recUpdate.SetDisplayRecord(ref m_record);

            m_Spotrecord = new CiRecord();
            m_Spotrecord.SetDisplayForm(this);
            m_Spotrecord.LoadFIDs(MdiTrading.WatchFid);
            m_SpotrecUpdate = new RecordUpdater();
            m_SpotrecUpdate.SetDisplayRecord(ref m_Spotrecord);
            m_MWrecord = new CiRecord();
            m_MWrecord.SetDisplayForm(this);
            m_MWrecord.LoadFIDs(MdiTrading.WatchFid);
            
            
            m_MWrecUpdate = new RecordUpdater();
            m_MWrecUpdate.SetDisplayRecord(ref m_MWrecord);

            // These are the left-to-right ranges, taken before any settings are applied.
            // setCustomFlexGrid and setDefaultFlexGrid assign them again.
            rngsector = fgcValues.GetCellRange(6, 0, 6, 1);
            rngsubsect = fgcValues.GetCellRange(7, 0, 7, 1);
            rngsectVal = fgcValues.GetCellRange(6, 2, 6, 5);
            rngsubsectVal = fgcValues.GetCellRange(7, 2, 7, 5);
            rngGorL = fgcValues.GetCellRange(8, 1, 8, 2);
            rngMTM = fgcValues.GetCellRange(8, 4, 8, 5);
            a_Symbol = new SelectedSymbol();
        }

        private void MBPForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            Visible = false;
        }

        public void SetWorkSpace(Workspace aWrkSpc)
        {
            pWrkSpc = aWrkSpc;
        }

        /// <summary>
        /// Built-in widths for the six columns the designer gives each grid. setDefaultFlexGrid
        /// applies these before any restored widths.
        /// </summary>
        private void setFAOMBPColWidth()
        {
            fgcMBPFAO.ColumnCollection[0].Width = 50;
            fgcMBPFAO.ColumnCollection[1].Width = 60;
            fgcMBPFAO.ColumnCollection[2].Width = 60;
            fgcMBPFAO.ColumnCollection[3].Width = 60;
            fgcMBPFAO.ColumnCollection[4].Width = 60;
            fgcMBPFAO.ColumnCollection[5].Width = 57;
        }

        private void setfgcValClWidth()
        {
            fgcValues.ColumnCollection[0].Width = 42;
            fgcValues.ColumnCollection[1].Width = 75;
            fgcValues.ColumnCollection[2].Width = 43;
            fgcValues.ColumnCollection[3].Width = 50;
            fgcValues.ColumnCollection[4].Width = 50;
            fgcValues.ColumnCollection[5].Width = 50;
        }

        /// <summary>
        /// Load restores saved column widths and color settings. It then styles the grids with
        /// setCustomFlexGrid if colors were found, otherwise with setDefaultFlexGrid.
        /// </summary>
        private void FAOMBPForm_Load(object sender, EventArgs e)
        {
            try
            {
                columnWidth.Clear();

                // While isColWidSet is null, isMbpRestre keeps its current value, which is false
                // on a fresh form.
                if (isColWidSet != null)
                {
                    isMbpRestre = Boolean.Parse(isColWidSet);

                }

                colWidth.Clear();
                colorFont.Clear();

                colDetails.Clear();
                // Fills colDetails, colWidth and colorFont by ref from settings saved under this
                // form's Name.
                new SubscribSymbols.SaveRestore.SaveAndRestore3().LoadCols(this.Name, fgcMBPFAO, fgcValues, ref colDetails, ref colWidth, ref colorFont, true);
                // Saved widths are applied only when not in restore mode. The fgcMBPFAO widths
                // come first in colWidth. For example, with six columns in each grid, fgcValues
                // column 2 takes colWidth[8].
                if (!isMbpRestre && colWidth.Count != 0)
                {

                    // i runs from 1, so column i - 1 reads entry i - 1; this covers columns 0 to
                    // Count - 1.
                    for (int i = 1; i <=fgcMBPFAO.ColumnCollection.Count; i++)
                    {
                        fgcMBPFAO.set_ColWidth(i - 1, colWidth[i - 1]);
                    }


                    for (int i = 0; i <fgcValues.ColumnCollection.Count; i++)
                    {
                        fgcValues.set_ColWidth(i,colWidth[fgcMBPFAO.ColumnCollection.Count + i]);
                    }

                }

                // Any stored color data counts as saved. setCustomColors may still fall back to
                // the defaults if the entry at position 13 says so.
                if (colorFont.Count != 0)
                {
                    isSaved = true;
                    setCustomColors();
                 
                }
            }
            catch
            {

            }

            // Any exception while restoring is swallowed above, so styling still runs. The custom
            // path is used only when colors were loaded before the failure.
            if (isSaved)
            {
                setCustomFlexGrid();
               
            }
            else
            {
                setDefaultFlexGrid();
                
            }
        }

        /// <summary>
        /// Applies saved colors and fonts to both grids, by position in colorFont. [0] is the fixed
        /// back color, [1] the fixed-row font, [2] the fixed fore color and [3] the cell font. [4]
        /// is the fore color, [5] the back color, [6] the alternate back color and [7] the
        /// background. [8] is the grid line style name and [13] the use-saved flag. Colors are ARGB
        /// integers passed to Color.FromArgb.
        /// </summary>
        public void setCustomColors()
        {

            Boolean setDefault = false;
            // colorFont needs at least fourteen entries. Boolean.Parse throws on anything other
            // than "True" or "False", and that exception goes to the catch in Load.
            setDefault = Boolean.Parse(colorFont[13]);

            // A false flag means the saved colors are ignored: defaults are applied and only saved
            // sizes are reused.
            if (!setDefault)
            {
                setDefaultFlexGrid();
                if (isMbpRestre && columnWidth.Count != 0)
                {

                    for (int i = 1; i <= fgcMBPFAO.ColumnCollection.Count; i++)
                    {
                        fgcMBPFAO.set_ColWidth(i - 1, columnWidth[i - 1]);
                    }


                    for (int i = 0; i < fgcValues.ColumnCollection.Count; i++)
                    {
                        fgcValues.set_ColWidth(i, columnWidth[fgcMBPFAO.ColumnCollection.Count + i]);
                    }

                    if (frmSize.Count != 0)
                    {
                        this.Size = new Size(frmSize[0], frmSize[1]);

                    }


                }

                // Cleared so later layout calls do not apply the saved sizes a second time.
                isMbpRestre = false;
                return;
            }

            fgcMBPFAO.BackColorFixed = Color.FromArgb(int.Parse(colorFont[0]));
            fgcMBPFAO.ForeColor = Color.FromArgb(int.Parse(colorFont[4]));
            fgcMBPFAO.BackColor = Color.FromArgb(int.Parse(colorFont[5]));
            buyRowColor = fgcMBPFAO.BackColor;
            fgcMBPFAO.BackColorAlternate = Color.FromArgb(int.Parse(colorFont[6]));
            sellRowColor = fgcMBPFAO.BackColorAlternate;

            fgcMBPFAO.BackColorBkg = Color.FromArgb(int.Parse(colorFont[7]));

            // Compared against the enum's name. Any other stored text leaves the grid with no
            // lines at all.
            if (colorFont[8] == GridStyleSettings.flexGridFlat.ToString())
            {
                fgcMBPFAO.GridLinesFixed = GridStyleSettings.flexGridFlat;
                fgcMBPFAO.GridLines = GridStyleSettings.flexGridFlat;
            }
            else
            {
                fgcMBPFAO.GridLinesFixed = GridStyleSettings.flexGridNone;
                fgcMBPFAO.GridLines = GridStyleSettings.flexGridNone;
            }

            String[] fonts = { "", "", "" };

            // The font spec is "name:size:bold:italic". Bold wins over italic, italic is used only
            // when bold is not "True", and regular needs both flags to be exactly "False". Any
            // other combination leaves the font as it was. For example, "Tahoma:9:False:True"
            // gives 9-point italic. The split needs four parts whenever the bold flag is not
            // "True".
            fonts = colorFont[1].Split(':');
            isSaved = true;
            if (fonts[2] != null && fonts[2].Equals("True"))
            {
                fgcMBPFAO.Styles.Fixed.Font = new Font(fonts[0], float.Parse(fonts[1].ToString()), System.Drawing.FontStyle.Bold);
            }
            else if (fonts[3] != null && fonts[3].Equals("True"))
            {
                fgcMBPFAO.Styles.Fixed.Font = new Font(fonts[0], float.Parse(fonts[1].ToString()), System.Drawing.FontStyle.Italic);
            }
            else if (fonts[2] != null && fonts[2].Equals("False") && fonts[3] != null && fonts[3].Equals("False"))
            {

                fgcMBPFAO.Styles.Fixed.Font = new Font(fonts[0], float.Parse(fonts[1].ToString()), System.Drawing.FontStyle.Regular);

            }

            // The fixed-row text color is applied separately from the fixed-row font above.
            fgcMBPFAO.Styles.Fixed.ForeColor = Color.FromArgb(int.Parse(colorFont[2]));

            String[] MbpFonts = { "", "", "" };

            // The cell font uses the same four-part spec and the same bold, italic and regular
            // precedence as the fixed-row font.
            MbpFonts = colorFont[3].Split(':');
            if (MbpFonts[2] != null && MbpFonts[2].Equals("True"))
            {
                fgcMBPFAO.Font = new Font(MbpFonts[0], float.Parse(MbpFonts[1].ToString()), System.Drawing.FontStyle.Bold);
            }
            else if (MbpFonts[3] != null && MbpFonts[3].Equals("True"))
            {

                fgcMBPFAO.Font = new Font(MbpFonts[0], float.Parse(MbpFonts[1].ToString()), System.Drawing.FontStyle.Italic);
            }
            else if (MbpFonts[2] != null && MbpFonts[2].Equals("False") && MbpFonts[3] != null && MbpFonts[3].Equals("False"))
            {
                fgcMBPFAO.Font = new Font(MbpFonts[0], float.Parse(MbpFonts[1].ToString()), System.Drawing.FontStyle.Regular);
            }
            ////////------valuegrid-------------/////////
            fgcValues.BackColorFixed = Color.FromArgb(int.Parse(colorFont[0]));
            // The same entries are applied to fgcValues so both grids match. buyRowColor and
            // sellRowColor are taken again from this grid.
            fgcValues.ForeColor = Color.FromArgb(int.Parse(colorFont[4]));
            fgcValues.BackColor = Color.FromArgb(int.Parse(colorFont[5]));
            buyRowColor = fgcValues.BackColor;
            fgcValues.BackColorAlternate = Color.FromArgb(int.Parse(colorFont[6]));
            sellRowColor = fgcValues.BackColorAlternate;

            fgcValues.BackColorBkg = Color.FromArgb(int.Parse(colorFont[7]));

            if (colorFont[8] == GridStyleSettings.flexGridFlat.ToString())
            {
                fgcValues.GridLinesFixed = GridStyleSettings.flexGridFlat;
                fgcValues.GridLines = GridStyleSettings.flexGridFlat;
            }
            else
            {
                fgcValues.GridLinesFixed = GridStyleSettings.flexGridNone;
                fgcValues.GridLines = GridStyleSettings.flexGridNone;
            }


            String[] val_fonts = { "", "", "" };

            // The header font for fgcValues is parsed again from entry 1, so both grids share one
            // header font.
            val_fonts = colorFont[1].Split(':');

            if (val_fonts[2] != null && val_fonts[2].Equals("True"))
            {
                fgcValues.Styles.Fixed.Font = new Font(val_fonts[0], float.Parse(val_fonts[1].ToString()), System.Drawing.FontStyle.Bold);
            }
            else if (val_fonts[3] != null && val_fonts[3].Equals("True"))
            {
                fgcValues.Styles.Fixed.Font = new Font(val_fonts[0], float.Parse(val_fonts[1].ToString()), System.Drawing.FontStyle.Italic);
            }
            else if (val_fonts[2] != null && val_fonts[2].Equals("False") && val_fonts[3] != null && val_fonts[3].Equals("False"))
            {
                fgcValues.Styles.Fixed.Font = new Font(val_fonts[0], float.Parse(val_fonts[1].ToString()), System.Drawing.FontStyle.Regular);

            }
            fgcValues.Styles.Fixed.ForeColor = Color.FromArgb(int.Parse(colorFont[2]));

            String[] ValGridFonts = { "", "", "" };

            // Cells in fgcValues use entry 3, the same cell font given to fgcMBPFAO.
            ValGridFonts = colorFont[3].Split(':');
            if (ValGridFonts[2] != null && ValGridFonts[2].Equals("True"))
            {
                fgcValues.Font = new Font(ValGridFonts[0], float.Parse(ValGridFonts[1].ToString()), System.Drawing.FontStyle.Bold);
            }
            else if (ValGridFonts[3] != null && ValGridFonts[3].Equals("True"))
            {
                fgcValues.Font = new Font(ValGridFonts[0], float.Parse(ValGridFonts[1].ToString()), System.Drawing.FontStyle.Italic);
            }
            else if (ValGridFonts[2] != null && ValGridFonts[2].Equals("False") && ValGridFonts[3] != null && ValGridFonts[3].Equals("False"))
            {
                fgcValues.Font = new Font(ValGridFonts[0], float.Parse(ValGridFonts[1].ToString()), System.Drawing.FontStyle.Regular);

            }
        }
        #region validation
        /// <summary>
        /// Shows a symbol chosen elsewhere. Subscribe runs first so that m_record already holds the
        /// new values. Resets from the combo change handlers are held off while the combos are
        /// filled, so the data just subscribed is kept. An unknown exchange or a null
        /// argument does nothing.
        /// </summary>
        public void LoadInitialData(SelectedSymbol a_SelectedSymbol)
        {
            // A null selection does nothing.
            if (a_SelectedSymbol != null)
            {
                ExchangeHelper a_ExgHelper;

                string strExchange, strInstType, strSymbol, strExpDate, strStrike, strOptType;
                string strSeries = "";

                strExchange = a_SelectedSymbol.strExchange;
                strInstType = a_SelectedSymbol.strInstType;
                strSymbol = a_SelectedSymbol.strSymbol;
                strExpDate = a_SelectedSymbol.strExpDate;
                strStrike = a_SelectedSymbol.strStrike;
                strOptType = a_SelectedSymbol.strOptType;
                strSeries = a_SelectedSymbol.strSeries;
                // The exchange must be a current one. Its precision replaces nPrecision here, so
                // values shown after this subscription use this exchange's format.
                if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
                    nPrecision = a_ExgHelper.GetPrecision();
                }
                else
                {
                    return;
                }

                // Looked up before Subscribe; it is used only in the non-"FO" branch to set the
                // scrip code box.
                string sScripcode = a_ExgHelper.GetScripCode(a_SelectedSymbol);

                // Subscribe returns without change when the same instrument is already subscribed.
                Subscribe(strExchange, strInstType, strSymbol, strExpDate, strStrike, strOptType, strSeries);
                //Subscribe MBP
                fgcFaoSymbols.SetData(1, "Exg", strExchange);
                // Row 1 of fgcFaoSymbols keeps the current selection under its column keys.
                // addSymol writes the same cells.
                fgcFaoSymbols.SetData(1, "symbol", strSymbol);
                fgcFaoSymbols.SetData(1, "instType", strInstType);
                fgcFaoSymbols.SetData(1, "expDate", strExpDate);
                fgcFaoSymbols.SetData(1, "strikePrice", strStrike);
                fgcFaoSymbols.SetData(1, "optType", strOptType);
                // The handlers that run while the combos are filled below see b_AfterLoad as
                // false, so none of them resets the grids.
                bool afterLoad = b_AfterLoad;
                b_AfterLoad = false;
                // Setting SelectedItem from code does not raise SelectionChangeCommitted, so the
                // exchange handler does not run. The dependent lists are filled explicitly below.
                cmbExchange.SelectedItem = strExchange;
                if (a_ExgHelper.SetGetExgType.Equals("FO"))
                {
                    cmbSeries.Items.Clear();
                    // addInstrumentType reads cmbExchange.SelectedItem, so the exchange has to be
                    // selected first.
                    addInstrumentType();
                    // If the index changes, cmbInstType_SelectedIndexChanged passes the change to
                    // the commit handler. That handler clears and reloads the symbol list, and the
                    // explicit LoadSymbol below reloads it again before the symbol is picked.
                    cmbInstType.SelectedItem = strInstType;
                    //load symbol first
                    LoadSymbol();
                    // Selecting the symbol raises cmbSymbol_SelectedIndexChanged, which loads
                    // dates. LoadDates then refills the list before the date is selected.
                    cmbSymbol.SelectedItem = strSymbol;
                    //load date  continue after symbol selection
                    LoadDates();
                    cmbDate.SelectedItem = strExpDate;
                    cmbInstType.Enabled = true;
                    cmbDate.Enabled = true;
                    cmbSeries.Enabled = false;
                    cmbScripcode.Enabled = false;
                    // The prefix decides which fields apply: "FUT" needs a date, "OPT" needs a
                    // date, strike and option type, and any other type needs none of them.
                    if (strInstType.StartsWith("FUT"))
                    {
                        cmbStrike.Enabled = false;
                        cmbOptType.Enabled = false;
                    }
                    else if (strInstType.StartsWith("OPT"))
                    {
                        cmbStrike.Enabled = true;
                        cmbOptType.Enabled = true;
                        // Strikes are loaded only after the date is selected, because
                        // LoadStrikePrice needs a selected, non-empty date.
                        LoadStrikePrice();
                        cmbStrike.SelectedItem = strStrike;
                        cmbOptType.SelectedItem = strOptType;
                    }
                    else
                    {
                        cmbDate.Enabled = false;
                        cmbStrike.Enabled = false;
                        cmbOptType.Enabled = false;
                    }
                }
                else
                {
             
                    cmbSeries.Enabled = true;
                    cmbInstType.Enabled = false;
                    cmbDate.Enabled = false;
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                    // Non-"FO" path: symbol list, series and scrip code instead of type, date and
                    // strike.
                    LoadCMSymbol();
                    cmbSymbol.SelectedItem = strSymbol;
                    cmbSeries.SelectedItem = strSeries;
                    cmbScripcode.Items.Clear();
                    cmbScripcode.Enabled = true;
                    // The helper refills the scrip code list, and its text is then set to the code
                    // found before Subscribe.
                    a_ExgHelper.SetScripCodeCombo(ref cmbScripcode);
                    cmbScripcode.Text = sScripcode;
                }
                // Restores the caller's value so later user changes reset the grids as before.
                b_AfterLoad = afterLoad;
                cmbSymbol.Focus();
            }

        }

        /// <summary>
        /// Works like the SelectedSymbol overload but reads the instrument from a CiRecord, which
        /// must not be null. It leaves nPrecision and the scrip code combo unchanged.
        /// </summary>
        public void LoadInitialData(CiRecord cRec)
        {

            ExchangeHelper a_ExgHelper;

            string strExchange, strInstType, strSymbol, strExpDate, strStrike, strOptType;
            string strSeries = "";

            strExchange = cRec.p_Exchange;
            strInstType = cRec.p_instType;
            strSymbol = cRec.p_strName;
            strExpDate = cRec.p_expDate;
            strStrike = cRec.p_strikePrice;
            strOptType = cRec.p_optType;
            strSeries = cRec.p_strSeries;

            // An exchange that is not current returns before anything is subscribed or changed.
            if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
            {
                a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
            }
            else
            {
                return;
            }

            Subscribe(strExchange, strInstType, strSymbol, strExpDate, strStrike, strOptType, strSeries);
            //Subscribe MBP
            fgcFaoSymbols.SetData(1, "Exg", strExchange);
            fgcFaoSymbols.SetData(1, "symbol", strSymbol);
            fgcFaoSymbols.SetData(1, "instType", strInstType);
            fgcFaoSymbols.SetData(1, "expDate", strExpDate);
            fgcFaoSymbols.SetData(1, "strikePrice", strStrike);
            fgcFaoSymbols.SetData(1, "optType", strOptType);
            bool afterLoad = b_AfterLoad;
            b_AfterLoad = false;
            // As in the other overload, setting the exchange from code raises no commit event.
            cmbExchange.SelectedItem = strExchange;

            if (a_ExgHelper.SetGetExgType.Equals("FO"))
            {
                cmbSeries.Items.Clear();
                addInstrumentType();
                // Selecting the type reloads dependent lists through
                // cmbInstType_SelectedIndexChanged before the explicit loads below run.
                cmbInstType.SelectedItem = strInstType;
                //load symbol first
                LoadSymbol();
                cmbSymbol.SelectedItem = strSymbol;
                //load date  continue after symbol selection
                LoadDates();
                cmbDate.SelectedItem = strExpDate;
                cmbInstType.Enabled = true;
                cmbDate.Enabled = true;
                cmbSeries.Enabled = false;

                // "FUT" disables strike and option type, and "OPT" enables them and loads strikes
                // for the chosen date.
                if (strInstType.StartsWith("FUT"))
                {
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                }
                else if (strInstType.StartsWith("OPT"))
                {
                    cmbStrike.Enabled = true;
                    cmbOptType.Enabled = true;
                    LoadStrikePrice();
                    cmbStrike.SelectedItem = strStrike;
                    cmbOptType.SelectedItem = strOptType;
                }
                else
                {
                    cmbDate.Enabled = false;
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                }
            }
            else
            {
                cmbSeries.Enabled = true;
                cmbInstType.Enabled = false;
                cmbDate.Enabled = false;
                cmbStrike.Enabled = false;
                cmbOptType.Enabled = false;

                // Non-"FO" exchanges fill symbols from the whole exchange list and then pick the
                // series.
                LoadCMSymbol();
                cmbSymbol.SelectedItem = strSymbol;

                cmbSeries.SelectedItem = strSeries;
            }
            b_AfterLoad = afterLoad;
            cmbSymbol.Focus();
        }

        /// <summary>
        /// Builds a SelectedSymbol from m_MWrecord, which Subscribe keeps equal to m_record's
        /// instrument fields. The result is null only when m_MWrecord is null.
        /// </summary>
        public SelectedSymbol GetMBPSelectedSymbol()
        {
            SelectedSymbol a_SelectedSymbol = null;
            if (m_MWrecord != null)
            {
                a_SelectedSymbol = new SelectedSymbol();
                a_SelectedSymbol.strSymbol = m_MWrecord.p_strName;
                a_SelectedSymbol.strExchange = m_MWrecord.p_Exchange;
                a_SelectedSymbol.strSeries = m_MWrecord.p_strSeries;
                a_SelectedSymbol.strOptType = m_MWrecord.p_optType;
                a_SelectedSymbol.strExpDate = m_MWrecord.p_expDate;
                a_SelectedSymbol.strStrike = m_MWrecord.p_strikePrice;
                a_SelectedSymbol.strInstType = m_MWrecord.p_instType;

            }
            return a_SelectedSymbol;
        }
        #endregion

        #region loading grids
        /// <summary>
        /// Writes resource-based row labels. In fgcValues the columns keyed "0", "2" and "4" hold
        /// labels, and UpdateWatch writes values into "1", "3" and "5" beside them. Columns are
        /// found by key with IndexOf, not by position.
        /// </summary>
        public void SetFlexText()
        {
            fgcValues.set_TextMatrix(1, fgcValues.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("LTQ"));
            fgcValues.set_TextMatrix(2, fgcValues.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("LTT"));
            fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("ATP"));
            fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("TTQty"));
            fgcValues.set_TextMatrix(5, fgcValues.ColumnCollection.IndexOf("0"), MdiTrading.resources.GetString("TTVal"));

            fgcValues.set_TextMatrix(1, fgcValues.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("Open"));
            fgcValues.set_TextMatrix(2, fgcValues.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("High"));
            fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("Low"));
            fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("Close"));
            fgcValues.set_TextMatrix(5, fgcValues.ColumnCollection.IndexOf("2"), MdiTrading.resources.GetString("PrvC Price"));

            // Rows 3 to 5 of column "4" are left for Subscribe, which labels them differently for
            // "FO" and other exchanges.
            fgcValues.set_TextMatrix(1, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("%Chg"));
            fgcValues.set_TextMatrix(2, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("Net Chg"));

            // These labels sit in rows 6 and 7 of fgcMBPFAO, below the five list rows that
            // UpdateWatch fills.
            fgcMBPFAO.set_TextMatrix(6, fgcMBPFAO.ColumnCollection.IndexOf("74"), MdiTrading.resources.GetString("TBQty"));
            fgcMBPFAO.set_TextMatrix(6, fgcMBPFAO.ColumnCollection.IndexOf("9"), MdiTrading.resources.GetString("TSQty"));
            fgcMBPFAO.set_TextMatrix(7, fgcMBPFAO.ColumnCollection.IndexOf("74"), MdiTrading.resources.GetString("DPRCeil"));
            fgcMBPFAO.set_TextMatrix(7, fgcMBPFAO.ColumnCollection.IndexOf("6"), MdiTrading.resources.GetString("DPRFloor"));
        }

        /// <summary>
        /// Applies layout only: form size, labels, merging and ranges. The colors already set by
        /// setCustomColors or the settings dialog are kept.
        /// </summary>
        public void setCustomFlexGrid()
        {
            isMbpRestre = false;
            columnWidth.Clear();
            try
            {
                frmSize.Clear();
                
            }
            catch{
            }

            // Restore mode is read again from isColWidSet, so a settings dialog call can also
            // restore saved sizes.
            if (isColWidSet != null)
            {
                isMbpRestre = Boolean.Parse(isColWidSet);

            }
            if (isMbpRestre)
            {
                
                if (columnWidth.Count != 0)
                {

                    for (int i = 1; i <= fgcMBPFAO.ColumnCollection.Count; i++)
                    {
                        fgcMBPFAO.set_ColWidth(i - 1,columnWidth[i - 1]);
                    }


                    for (int i = 0; i <fgcValues.ColumnCollection.Count; i++)
                    {
                        fgcValues.set_ColWidth(i, columnWidth[fgcMBPFAO.ColumnCollection.Count + i]);
                    }
                }


                if (frmSize.Count != 0)
                {
                    this.Size = new Size(frmSize[0], frmSize[1]);

                }
            }
            else {
                // Without restore mode the form gets the fixed default size.
                this.Size = new Size(700, 229);
            }
            isMbpRestre = false;

            SetFlexText();

             // Free merging, with MergeRow on rows 6 to 8, joins neighbouring cells in those rows
             // that hold equal content. Assigning Data to a range writes the same value into each
             // cell, so the range shows as one wide cell.
             fgcValues.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free;
             fgcMBPFAO.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free;
             fgcValues.set_MergeRow(6, true);
             fgcValues.set_MergeRow(7, true);
             fgcValues.set_MergeRow(8, true);
             // For right-to-left display the label ranges move to columns 5 and 4, and the value
             // ranges to columns 3 through 0. rngGorL and rngMTM are not reassigned here and keep
             // their earlier ranges.
             if (MdiTrading.Arabic)
             {

                 rngsector = fgcValues.GetCellRange(6, 5, 6, 4);
                 rngsubsect = fgcValues.GetCellRange(7, 5, 7, 4);
                 rngsectVal = fgcValues.GetCellRange(6, 3, 6, 0);
                 rngsubsectVal = fgcValues.GetCellRange(7, 3, 7, 0);
             }
             else
             {
                 rngsector = fgcValues.GetCellRange(6, 0, 6, 1);
                 rngsubsect = fgcValues.GetCellRange(7, 0, 7, 1);
                 rngsectVal = fgcValues.GetCellRange(6, 2, 6, 5);
                 rngsubsectVal = fgcValues.GetCellRange(7, 2, 7, 5);
                 rngGorL = fgcValues.GetCellRange(8, 1, 8, 2);
                 rngMTM = fgcValues.GetCellRange(8, 4, 8, 5);
             }
            // The labels come from resources. The value ranges next to them are filled by
            // Subscribe and cleared by ResetFAOMBPContent.
            rngsector.Data = MdiTrading.resources.GetString("Sector");
            rngsubsect.Data = MdiTrading.resources.GetString("Subsector");
            rngsector.StyleNew.TextAlign = TextAlignEnum.LeftCenter;
            rngsubsect.StyleNew.TextAlign = TextAlignEnum.LeftCenter;
            rngsectVal.StyleNew.TextAlign = TextAlignEnum.LeftCenter;
            rngsubsectVal.StyleNew.TextAlign = TextAlignEnum.LeftCenter;
            rngGorL.StyleNew.TextAlign = TextAlignEnum.LeftCenter;
            rngMTM.StyleNew.TextAlign = TextAlignEnum.LeftCenter;

        }

        /// <summary>
        /// Restores the built-in look of both grids: widths, form size, 8-point Tahoma fonts,
        /// striped rows, fixed-row colors, merged ranges and blue or red text columns. It is used
        /// at Load when nothing is saved, when the saved flag is false, and when the settings
        /// dialog returns 2.
        /// </summary>
        public void setDefaultFlexGrid()
        {

            setFAOMBPColWidth();
            setfgcValClWidth();

            SetFlexText();

            // In restore mode, saved form and column sizes are applied on top of the default
            // widths set just above.
            if (isMbpRestre && frmSize!=null &&frmSize.Count!=0)
            {
                this.Size = new Size(frmSize[0], frmSize[1]);

                if (columnWidth.Count != 0)
                {
                    for (int i = 1; i <= fgcMBPFAO.ColumnCollection.Count; i++)
                    {
                        fgcMBPFAO.set_ColWidth(i - 1, columnWidth[i - 1]);
                    }

                    for (int i = 0; i <fgcValues.ColumnCollection.Count; i++)
                    {
                        int k = columnWidth[fgcMBPFAO.ColumnCollection.Count + i];
                        fgcValues.set_ColWidth(i, columnWidth[fgcMBPFAO.ColumnCollection.Count + i]);
                    }
                }
            }
            else
            {
                this.Size = new Size(700, 229);
            }
            isMbpRestre = false;

            // Every font size below uses this value.
            float f_size = 8;
            //RESET ROW SELECTOR
            Boolean fixedSelector = false;
            // Each italic or bold reset below is gated on one sample cell. Only when that cell has
            // the flag are the whole label or value columns cleared.
            fixedSelector = (Boolean)fgcValues.get_Cell(CellPropertySettings.flexcpFontItalic, 1, fgcValues.ColumnCollection.IndexOf("0"));
            if (fixedSelector)
            {


                // Covers every data row, from 1 to Rows - 1; that is rows 1 to 8 with the
                // designer's nine rows.
                for (int i = 1; i < fgcValues.Rows; i++)
                {
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcValues.ColumnCollection.IndexOf("0"), false);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcValues.ColumnCollection.IndexOf("2"), false);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcValues.ColumnCollection.IndexOf("4"), false);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("0"), f_size);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("2"), f_size);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("4"), f_size);

                }
            }
            // The label columns are made bold without any check.
            for (int i = 1; i < fgcValues.Rows; i++)
            {
                fgcValues.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcValues.ColumnCollection.IndexOf("0"), true);
                fgcValues.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcValues.ColumnCollection.IndexOf("2"), true);
                fgcValues.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcValues.ColumnCollection.IndexOf("4"), true);
                fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("0"), f_size);
                fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("2"), f_size);
                fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("4"), f_size);
            }
            fixedSelector = false;
            fixedSelector = (Boolean)fgcValues.get_Cell(CellPropertySettings.flexcpFontBold, 2, fgcValues.ColumnCollection.IndexOf("1"));
            if (fixedSelector)
            {
                for (int i = 1; i < fgcValues.Rows; i++)
                {
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcValues.ColumnCollection.IndexOf("1"), false);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcValues.ColumnCollection.IndexOf("3"), false);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcValues.ColumnCollection.IndexOf("5"), false);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("1"), f_size);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("3"), f_size);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("5"), f_size);
                }
            }
            fixedSelector = false;
            fixedSelector = (Boolean)fgcValues.get_Cell(CellPropertySettings.flexcpFontItalic, 2, fgcValues.ColumnCollection.IndexOf("1"));
            if (fixedSelector)
            {
                for (int i = 1; i < fgcValues.Rows; i++)
                {
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcValues.ColumnCollection.IndexOf("1"), false);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcValues.ColumnCollection.IndexOf("3"), false);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcValues.ColumnCollection.IndexOf("5"), false);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("1"), f_size);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("3"), f_size);
                    fgcValues.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcValues.ColumnCollection.IndexOf("5"), f_size);
                }
            }
            // Striping is done cell by cell: (i - 1) % 2 == 0 gives the tinted color. Rows 1, 3, 5
            // and 7 are tinted and rows 2, 4, 6 and 8 are white. Per-cell colors override the
            // grid's BackColor and BackColorAlternate.
            for (int i = 1; i < fgcValues.Rows; i++)
            {
                for (int j = 0; j < fgcValues.Cols; j++)
                {
                    if ((i - 1) % 2 == 0)
                    {
                        fgcValues.set_Cell(CellPropertySettings.flexcpBackColor, i, j, i, j, Color.FromArgb(unchecked((int)0xFFE7EEF8)));
                    }
                    else
                    {
                        fgcValues.set_Cell(CellPropertySettings.flexcpBackColor, i, j, i, j, Color.White);
                    }
                }

            }
            for (int i = 1; i < fgcMBPFAO.Rows; i++)
            {
                for (int j = 0; j < fgcMBPFAO.Cols; j++)
                {
                    if ((i - 1) % 2 == 0)
                    {
                        fgcMBPFAO.set_Cell(CellPropertySettings.flexcpBackColor, i, j, i, j, Color.FromArgb(unchecked((int)0xFFE7EEF8)));
                    }
                    else
                    {
                        fgcMBPFAO.set_Cell(CellPropertySettings.flexcpBackColor, i, j, i, j, Color.White);
                    }
                }
            }


            fixedSelector = false;
            // The sample is row 2 of column "74". The loop bound Rows - 2 covers rows 1 to 6 of
            // nine, leaving the two bottom rows to the explicit cells set just before it.
            fixedSelector = (Boolean)fgcMBPFAO.get_Cell(CellPropertySettings.flexcpFontItalic, 2, fgcMBPFAO.ColumnCollection.IndexOf("74"));
            if (fixedSelector)
            {
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontItalic, 6, fgcMBPFAO.ColumnCollection.IndexOf("74"), false);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontItalic, 6, fgcMBPFAO.ColumnCollection.IndexOf("9"), false);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontItalic, 7, fgcMBPFAO.ColumnCollection.IndexOf("74"), false);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontItalic, 7, fgcMBPFAO.ColumnCollection.IndexOf("9"), false);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 6, fgcMBPFAO.ColumnCollection.IndexOf("74"), f_size);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 6, fgcMBPFAO.ColumnCollection.IndexOf("9"), f_size);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 7, fgcMBPFAO.ColumnCollection.IndexOf("74"), f_size);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 7, fgcMBPFAO.ColumnCollection.IndexOf("9"), f_size);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 8, fgcMBPFAO.ColumnCollection.IndexOf("74"), f_size);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 8, fgcMBPFAO.ColumnCollection.IndexOf("9"), f_size);
                for (int i = 1; i < fgcMBPFAO.Rows - 2; i++)
                {
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcMBPFAO.ColumnCollection.IndexOf("74"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcMBPFAO.ColumnCollection.IndexOf("6"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcMBPFAO.ColumnCollection.IndexOf("7"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcMBPFAO.ColumnCollection.IndexOf("9"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcMBPFAO.ColumnCollection.IndexOf("8"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontItalic, i, fgcMBPFAO.ColumnCollection.IndexOf("75"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("74"), f_size);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("6"), f_size);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("7"), f_size);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("9"), f_size);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("8"), f_size);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("75"), f_size);
                }
            }
            fixedSelector = false;
            fixedSelector = (Boolean)fgcMBPFAO.get_Cell(CellPropertySettings.flexcpFontBold, 2, fgcMBPFAO.ColumnCollection.IndexOf("74"));
            if (fixedSelector)
            {
                for (int i = 1; i < fgcMBPFAO.Rows - 2; i++)
                {
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcMBPFAO.ColumnCollection.IndexOf("74"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcMBPFAO.ColumnCollection.IndexOf("6"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcMBPFAO.ColumnCollection.IndexOf("7"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcMBPFAO.ColumnCollection.IndexOf("9"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcMBPFAO.ColumnCollection.IndexOf("8"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, i, fgcMBPFAO.ColumnCollection.IndexOf("75"), false);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("74"), f_size);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("6"), f_size);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("7"), f_size);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("9"), f_size);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("8"), f_size);
                    fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, i, fgcMBPFAO.ColumnCollection.IndexOf("75"), f_size);

                }
            }



            // These cells keep bold text after the resets: row 8 column "3" of fgcValues, and the
            // label and value cells in rows 6 and 7 of fgcMBPFAO.
            fgcValues.set_Cell(CellPropertySettings.flexcpFontBold, 8, fgcValues.ColumnCollection.IndexOf("3"), true);
            fgcValues.set_Cell(CellPropertySettings.flexcpFontBold, 8, fgcValues.ColumnCollection.IndexOf("4"), false);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, 7, fgcMBPFAO.ColumnCollection.IndexOf("6"), true);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, 7, fgcMBPFAO.ColumnCollection.IndexOf("7"), true);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, 7, fgcMBPFAO.ColumnCollection.IndexOf("8"), true);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, 6, fgcMBPFAO.ColumnCollection.IndexOf("74"), true);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, 6, fgcMBPFAO.ColumnCollection.IndexOf("9"), true);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, 7, fgcMBPFAO.ColumnCollection.IndexOf("74"), true);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontBold, 7, fgcMBPFAO.ColumnCollection.IndexOf("9"), true);


            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 6, fgcMBPFAO.ColumnCollection.IndexOf("74"), f_size);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 6, fgcMBPFAO.ColumnCollection.IndexOf("9"), f_size);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 7, fgcMBPFAO.ColumnCollection.IndexOf("74"), f_size);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 7, fgcMBPFAO.ColumnCollection.IndexOf("9"), f_size);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 8, fgcMBPFAO.ColumnCollection.IndexOf("74"), f_size);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 8, fgcMBPFAO.ColumnCollection.IndexOf("9"), f_size);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 7, fgcMBPFAO.ColumnCollection.IndexOf("6"), f_size);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 7, fgcMBPFAO.ColumnCollection.IndexOf("7"), f_size);
            fgcMBPFAO.set_Cell(CellPropertySettings.flexcpFontSize, 7, fgcMBPFAO.ColumnCollection.IndexOf("8"), f_size);


            // Fixed-row and grid-wide colors and fonts are overwritten, so any custom colors
            // applied earlier are replaced.
            fgcValues.Styles.Fixed.BackColor = Color.DarkGray;
            fgcMBPFAO.Styles.Fixed.BackColor = Color.DarkGray;
            fgcValues.Styles.Fixed.Font = new Font("Tahoma", f_size, FontStyle.Regular);
            fgcMBPFAO.Styles.Fixed.Font = new Font("Tahoma", f_size, FontStyle.Regular);
            fgcValues.Font = new Font("Tahoma", f_size, FontStyle.Regular);
            fgcMBPFAO.Font = new Font("Tahoma", f_size, FontStyle.Regular);
            fgcValues.BackColorBkg = Color.AliceBlue;
            fgcMBPFAO.BackColorBkg = Color.AliceBlue;
            fgcValues.Styles.Fixed.ForeColor = Color.FromArgb(unchecked((int)0xFF000000));
            fgcMBPFAO.Styles.Fixed.ForeColor = Color.FromArgb(unchecked((int)0xFF000000));
            fgcValues.GridColorFixed = Color.FromArgb(unchecked((int)0xFF808080));
            fgcMBPFAO.GridColorFixed = Color.FromArgb(unchecked((int)0xFF808080));
            fgcValues.GridColor = Color.FromArgb(unchecked((int)0xFFD4D0C8));
            fgcMBPFAO.GridColor = Color.FromArgb(unchecked((int)0xFFD4D0C8));
            fgcValues.BackColorFixed = Color.FromArgb(unchecked((int)0xFFA9A9A9));
            fgcMBPFAO.BackColorFixed = Color.FromArgb(unchecked((int)0xFFA9A9A9));

            fgcValues.GridLines = GridStyleSettings.flexGridFlat;
            fgcMBPFAO.GridLines = GridStyleSettings.flexGridFlat;
            fgcValues.GridColorFixed = Color.FromArgb(unchecked((int)0xFF808080));
            fgcMBPFAO.GridColorFixed = Color.FromArgb(unchecked((int)0xFF808080));
            fgcValues.ForeColor = Color.FromArgb(unchecked((int)0xFF000000));
            fgcMBPFAO.ForeColor = Color.FromArgb(unchecked((int)0xFF000000));
            fgcMBPFAO.BackColorAlternate = Color.FromArgb(unchecked((int)0xFFE7EEF8));
            fgcMBPFAO.BackColor = Color.FromArgb(unchecked((int)0xFFFFFFFF));
            fgcValues.BackColorAlternate = Color.FromArgb(unchecked((int)0xFFE7EEF8));
            fgcValues.BackColor = Color.FromArgb(unchecked((int)0xFFFFFFFF));


            fgcValues.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free;
            fgcMBPFAO.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free;
            fgcValues.set_MergeRow(6, true);
            fgcValues.set_MergeRow(7, true);
            fgcValues.set_MergeRow(8, true);

            // As in setCustomFlexGrid, the right-to-left layout mirrors only the sector and
            // subsector ranges.
            if (MdiTrading.Arabic)
            {

                rngsector = fgcValues.GetCellRange(6, 5, 6, 4);
                rngsubsect = fgcValues.GetCellRange(7, 5, 7, 4);
                rngsectVal = fgcValues.GetCellRange(6, 3, 6, 0);
                rngsubsectVal = fgcValues.GetCellRange(7, 3, 7, 0);
            }
            else
            {
                rngsector = fgcValues.GetCellRange(6, 0, 6, 1);
                rngsubsect = fgcValues.GetCellRange(7, 0, 7, 1);
                rngsectVal = fgcValues.GetCellRange(6, 2, 6, 5);
                rngsubsectVal = fgcValues.GetCellRange(7, 2, 7, 5);
                rngGorL = fgcValues.GetCellRange(8, 1, 8, 2);
                rngMTM = fgcValues.GetCellRange(8, 4, 8, 5);
            }
            rngsector.Data = MdiTrading.resources.GetString("Sector");
            rngsubsect.Data = MdiTrading.resources.GetString("Subsector");
            rngsector.StyleNew.TextAlign = TextAlignEnum.LeftCenter;
            rngsubsect.StyleNew.TextAlign = TextAlignEnum.LeftCenter;
            rngsectVal.StyleNew.TextAlign = TextAlignEnum.LeftCenter;
            rngsubsectVal.StyleNew.TextAlign = TextAlignEnum.LeftCenter;
            rngGorL.StyleNew.TextAlign = TextAlignEnum.LeftCenter;
            rngMTM.StyleNew.TextAlign = TextAlignEnum.LeftCenter;

            // In rows 1 to 6 of fgcMBPFAO, columns "74", "6" and "7" get blue text and columns
            // "9", "8" and "75" red text.
            for (int i = 1; i < fgcMBPFAO.Rows - 2; i++)
            {
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpForeColor, i, fgcMBPFAO.ColumnCollection.IndexOf("74"), Color.Blue);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpForeColor, i, fgcMBPFAO.ColumnCollection.IndexOf("6"), Color.Blue);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpForeColor, i, fgcMBPFAO.ColumnCollection.IndexOf("7"), Color.Blue);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpForeColor, i, fgcMBPFAO.ColumnCollection.IndexOf("9"), Color.Red);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpForeColor, i, fgcMBPFAO.ColumnCollection.IndexOf("8"), Color.Red);
                fgcMBPFAO.set_Cell(CellPropertySettings.flexcpForeColor, i, fgcMBPFAO.ColumnCollection.IndexOf("75"), Color.Red);

            }
        }

        /// <summary>
        /// Refills the symbol combo with the whole exchange's symbols and selects the first.
        /// Setting SelectedIndex to 0 throws if the helper added none. The selection raises
        /// SelectedIndexChanged, which loads series and scrip code through the commit handler.
        /// </summary>
        public void LoadCMSymbol()
        {
            if (cmbExchange.SelectedItem != null)
            {
                ExchangeHelper a_ExgHelper;
             
                string strExchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
                }
                else
                {
                    return;
                }
                
                    cmbSymbol.Items.Clear();
                    a_ExgHelper.SetAllSymbols(ref cmbSymbol);
                    cmbSymbol.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Needs both an exchange and a symbol selected, since both are read with ToString. The
        /// helper fills cmbSeries for that symbol.
        /// </summary>
        private void LoadSeries()
        {
            ExchangeHelper a_ExgHelper;

            string strExchange = cmbExchange.SelectedItem.ToString();
            string strSymbol = cmbSymbol.SelectedItem.ToString();
            if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
            {
                a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
            }
            else
            {
                return;
            }
            a_ExgHelper.GetSeriesCombo(ref cmbSeries, strSymbol);
        }

        /// <summary>
        /// Dependent symbol, date and strike lists are cleared even when no type is selected, so
        /// stale entries never stay.
        /// </summary>
        public void LoadSymbol()
        {
            cmbSymbol.Items.Clear(); cmbSymbol.Text = "";
            cmbDate.Items.Clear();
            cmbStrike.Items.Clear();
            if (cmbInstType.SelectedItem != null)
            {
                ExchangeHelper a_ExgHelper;
               
                string strExchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
                }
                else
                {
                    return;
                }

                 // The helper fills a_SymList by ref for the selected instrument type, and the
                 // list is then copied into the combo.
                 a_ExgHelper.GetSymbolList(cmbInstType.SelectedItem.ToString(), ref a_SymList);
               
                foreach (String symbol in a_SymList)
                {
                    cmbSymbol.Items.Add(symbol);
                }
                // Selecting the first symbol raises cmbSymbol_SelectedIndexChanged, which loads
                // the dates for that symbol.
                if (cmbSymbol.Items.Count > 0)
                {
                    cmbSymbol.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// Fills dates for the selected type and symbol and selects the first date. If nothing is
        /// selected, the list stays empty.
        /// </summary>
        public void LoadDates()
        {
           
            cmbDate.Items.Clear();
            ExchangeHelper a_ExgHelper = null;

            if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null)
            {
              
                string strExchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
                }
                

                
                a_ExgHelper.GetDates(cmbSymbol.SelectedItem.ToString(), cmbInstType.SelectedItem.ToString(), ref a_DateList);

                foreach (String date in a_DateList)
                {
                    cmbDate.Items.Add(date);
                }
                if (cmbDate.Items.Count > 0)
                {
                    cmbDate.SelectedIndex = 0;
                }
            }
        }

        /// <summary>
        /// Enables the strike combo and refills it, but only when type, symbol and a non-empty date
        /// are all selected.
        /// </summary>
        public void LoadStrikePrice()
        {
            
            cmbStrike.Enabled = true;
            cmbStrike.Items.Clear();
            ExchangeHelper a_ExgHelper = null;
            List<Double> dStrikeList = new List<double>();
            if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null && cmbDate.SelectedItem != null && !cmbDate.SelectedItem.Equals(""))
            {
                dStrikeList.Clear();
               
                string strExchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
                }
                else
                {
                    return;
                }


                a_ExgHelper.GetStrikes(cmbSymbol.SelectedItem.ToString(), cmbInstType.SelectedItem.ToString(), cmbDate.SelectedItem.ToString(), ref a_strikeList);
               
                // Strikes are sorted as numbers, not as text. "1000", "950" and "1050.5" come out
                // as 950, 1000, 1050.5, whereas a text sort would put "1000" first. ToString also
                // drops trailing zeros, so "100.00" is listed as "100".
                foreach (string strike in a_strikeList)
                {
                    dStrikeList.Add(Convert.ToDouble(strike));
                }

                dStrikeList.Sort();

                foreach (Double strikeprice in dStrikeList)
                {
                    Double k = strikeprice;
                    cmbStrike.Items.Add(k.ToString());
                }
                if (cmbStrike.Items.Count > 0)
                {
                    cmbStrike.SelectedIndex = 0;
                }
            }
        }
        #endregion

        #region events

        #region MT-013
        /// <summary>
        /// Clears every dependent combo, enables fields by instrument type and reloads symbols. If
        /// a different type from the subscribed one is chosen after load, the grids are reset.
        /// </summary>
        private void cmbInstType_SelectionChangeCommitted(object sender, EventArgs e)
        {
            if (cmbInstType.SelectedItem != null)
            {
                //Clear data 
                cmbSymbol.SelectedIndex = -1;
                cmbSymbol.Items.Clear();
                cmbDate.SelectedIndex = -1;
                cmbDate.Items.Clear();
                cmbStrike.SelectedIndex = -1;
                cmbStrike.Items.Clear();
                cmbOptType.SelectedIndex = -1;
                cmbOptType.Items.Clear();

                cmbOptType.Enabled = true;
                cmbStrike.Enabled = true;
                cmbDate.Enabled = true;

                if (cmbInstType.SelectedItem.ToString().StartsWith("OPT"))
                {

                    cmbStrike.Enabled = true;
                    cmbOptType.Enabled = true;

                    // "OPTIDX" offers "CE" and "PE", and any other "OPT" type offers "CA" and
                    // "PA".
                    if (cmbInstType.SelectedItem.ToString() == "OPTIDX")
                    {
                        cmbOptType.SelectedIndex = -1;
                        cmbOptType.Items.Clear();
                        cmbOptType.Items.Add("CE");
                        cmbOptType.Items.Add("PE");
                    }
                    else
                    {
                        cmbOptType.SelectedIndex = -1;
                        cmbOptType.Items.Clear();
                        cmbOptType.Items.Add("CA");
                        cmbOptType.Items.Add("PA");
                    }
                }
                else if (cmbInstType.SelectedItem.ToString().StartsWith("FUT"))
                {
                    cmbOptType.Enabled = false;
                    cmbStrike.Enabled = false;
                }
                else
                {
                    cmbDate.Enabled = false;
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                }

                //Get Values
                if (cmbInstType.SelectedItem != null)
                {
                    // LoadSymbol selects the first symbol, which cascades into the date load. The
                    // option type is cleared again afterwards.
                    LoadSymbol();
                    cmbOptType.SelectedIndex = -1;
                }

                // Only a change away from the subscribed type clears the grids; choosing the same
                // type again keeps the shown data.
                if (b_AfterLoad && m_record.p_instType != cmbInstType.SelectedItem.ToString())
                {
                    ResetFAOMBPContent();
                }
            }
        }

        /// <summary>
        /// For "FO" exchanges, reloads dates for the new symbol. For "CM" exchanges, loads series
        /// and sets the scrip code. After load, a different symbol from the subscribed one clears
        /// the grids.
        /// </summary>
        private void cmbSymbol_SelectionChangeCommitted(object sender, EventArgs e)
        {
            ExchangeHelper a_ExgHelper;
       
            String strExchange = cmbExchange.SelectedItem.ToString();
            if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
            {
                a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
            }
            else
            {
                return;
            }

            if (a_ExgHelper.SetGetExgType.Equals("FO"))
            {
                //Clear data 
                cmbDate.SelectedIndex = -1;
                cmbDate.Items.Clear();
                cmbStrike.SelectedIndex = -1;
                cmbStrike.Items.Clear();

                cmbOptType.SelectedIndex = -1;

                if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null)
                {
                    LoadDates();
                }
            }

            else if (a_ExgHelper.SetGetExgType.Equals("CM"))
            {
                String scripcode = "";
                SelectedSymbol a_Symbol = new SelectedSymbol();
                if (cmbSymbol.SelectedItem != null)
                {
                    a_Symbol.strSymbol = cmbSymbol.SelectedItem.ToString();
                    LoadSeries();
                    // Relies on LoadSeries leaving a series selected, because SelectedItem is read
                    // with ToString.
                    a_Symbol.strSeries = cmbSeries.SelectedItem.ToString();
                    scripcode = a_ExgHelper.GetScripCode(a_Symbol);
                    cmbScripcode.Text = scripcode;
                }
                if (cmbSymbol.SelectedItem != null)
                {
                    LoadSeries();
                }
            }
            if (cmbSymbol.SelectedItem != null)
            {
                if (b_AfterLoad && m_record.p_strName != cmbSymbol.SelectedItem.ToString())
                {

                    ResetFAOMBPContent();
                }
            }
        }

        /// <summary>
        /// Clears strike and option type, reloads strikes for "OPT" types, and resets the grids
        /// when the date differs from the subscribed one after load.
        /// </summary>
        private void cmbDate_SelectionChangeCommitted(object sender, EventArgs e)
        {
            //Clear data 
            cmbStrike.SelectedIndex = -1;
            cmbStrike.Items.Clear();
            cmbOptType.SelectedIndex = -1;

            if (cmbInstType.SelectedItem != null && cmbSymbol.SelectedItem != null)
            {
                if (cmbInstType.SelectedItem.ToString().StartsWith("OPT"))
                {
                    LoadStrikePrice();
                }

                if (b_AfterLoad && m_record.p_expDate != cmbDate.SelectedItem.ToString())
                {
                    ResetFAOMBPContent();
                }
            }
        }

        /// <summary>
        /// Only a strike different from the subscribed one, picked after load, clears the grids.
        /// </summary>
        private void cmbStrike_SelectionChangeCommitted(object sender, EventArgs e)
        {

            if (cmbStrike.SelectedItem != null)
            {
                if (b_AfterLoad && m_record.p_strikePrice != cmbStrike.SelectedItem.ToString())
                {
                   

                    ResetFAOMBPContent();
                }

            }
        }
        #endregion

        /// <summary>
        /// Checks that each enabled selector has a value and shows a warning for the first one that
        /// does not. It then records the choice in row 1 of fgcFaoSymbols and subscribes. Disabled
        /// selectors give empty strings, so a "CM" choice subscribes with empty type, date, strike
        /// and option type.
        /// </summary>
        public void addSymol()
        {

            string strExchange = "";
            string sSymbol = "";
            string sInstType = "";
            string sExpDate = "";
            string sStrikePrice = "";
            string sOptionType = "";
           
            if (cmbExchange.SelectedItem != null)
            {
                strExchange = cmbExchange.SelectedItem.ToString();
            }
            else return;
            ExchangeHelper a_ExgHelper;

            if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
            {
                a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
            }
            else
                return;
            
            // The checks run in selector order and stop at the first missing value.
            if (cmbInstType.Enabled && cmbInstType.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message60"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            if (cmbScripcode.Enabled && cmbScripcode.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message62"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            if (cmbSymbol.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message62"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            if (cmbDate.Enabled && cmbDate.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message63"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            // Strike is checked by Text, not SelectedItem, because its combo accepts typed input.
            // A typed strike that is not in the list is accepted.
            if (cmbStrike.Enabled && (cmbStrike.Text == null || cmbStrike.Text == ""))
            {
                MessageBox.Show(MdiTrading.resources.GetString("message64"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            if (cmbOptType.Enabled && cmbOptType.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message65"), MdiTrading.resources.GetString("message61"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            fgcFaoSymbols.SetData(1, "Exg", strExchange);
            fgcFaoSymbols.SetData(1, "symbol", cmbSymbol.SelectedItem);
            // The stored value is read back with GetData, so the subscribed symbol is the cell's
            // string form.
            sSymbol = fgcFaoSymbols.GetData(1, "symbol").ToString();
            if (cmbInstType.Enabled)
            {
                fgcFaoSymbols.SetData(1, "instType", cmbInstType.SelectedItem);
                sInstType = fgcFaoSymbols.GetData(1, "instType").ToString();
            }
            else 
            {
                sInstType = "";
                fgcFaoSymbols.SetData(1, "instType", sInstType);
            }
            if (cmbDate.Enabled)
            {
                fgcFaoSymbols.SetData(1, "expDate", cmbDate.SelectedItem);
                sExpDate = fgcFaoSymbols.GetData(1, "expDate").ToString();
            }
            else 
            {
                sExpDate="";
                fgcFaoSymbols.SetData(1, "expDate", sExpDate);
            }
            if (cmbStrike.Enabled)
            {
                fgcFaoSymbols.SetData(1, "strikePrice", cmbStrike.Text);
                sStrikePrice = fgcFaoSymbols.GetData(1, "strikePrice").ToString();
            }
            else 
            {
                sStrikePrice = "";
                fgcFaoSymbols.SetData(1, "strikePrice", sStrikePrice);
            }
            if (cmbOptType.Enabled)
            {
                fgcFaoSymbols.SetData(1, "optType", cmbOptType.SelectedItem);
                sOptionType = fgcFaoSymbols.GetData(1, "optType").ToString();
            }
            else
            {
                sOptionType = "";
                fgcFaoSymbols.SetData(1, "optType", sOptionType);
            }

            string sSeries="";
            // An enabled series combo must have a selection, because SelectedItem is read with
            // ToString.
            if (cmbSeries.Enabled)
            {
               sSeries= cmbSeries.SelectedItem.ToString();
            }
            else
                sSeries = "";
            // Subscribe returns without change if this matches the current subscription.
            Subscribe(strExchange, sInstType, sSymbol, sExpDate, sStrikePrice, sOptionType,sSeries);
        }

        #region MBP---- Attach MBP Events
        private void btnRefresh_Click(object sender, EventArgs e)
        {
            addSymol();
        }
        #endregion Attach MBP Events

        /// <summary>
        /// Passes selection changes made from code, such as SelectedIndex = 0 after an exchange
        /// change, to the commit handler so that symbols load for "FO" exchanges too.
        /// </summary>
        private void cmbInstType_SelectedIndexChanged(object sender, EventArgs e)
        {
            ExchangeHelper a_ExgHelper;
           
            if (cmbExchange.SelectedItem != null)

            {
           
                string strExchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
                   
                }
                else
                {
                    return;
                }
               
            }
            else
                return;
            if (a_ExgHelper.SetGetExgType.Equals("FO") && cmbInstType.SelectedItem != null)
            {
                cmbInstType_SelectionChangeCommitted(null, null);
            }
        }

        /// <summary>
        /// Passes symbol changes made from code to the commit handler, skipping null and empty
        /// selections.
        /// </summary>
        private void cmbSymbol_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbSymbol.SelectedItem != null && !cmbSymbol.SelectedItem.Equals(""))
            {
                cmbSymbol_SelectionChangeCommitted(sender, e);
            }
        }

        /// <summary>
        /// Makes the given instrument current. It resets the grids, fills the records, resolves
        /// RICs, sets captions and static cells, and then hands each updater the previous RIC.
        /// </summary>
        public void Subscribe(string Exchange, string InstType, string symbolName,
            string expDate, string strikePrice, string optionType, String series)
        {
          
            String strScripCode = "";

            SelectedSymbol a_SelSymbol = new SelectedSymbol();

            if (symbolName != null && symbolName != "")
            {

                // All seven fields must match for the early return, so Refresh on an unchanged
                // selection neither resets nor resubscribes. Every argument must be non-null here,
                // because Equals is called on each one.
                if (symbolName.Equals(m_record.p_strName) && Exchange.Equals(m_record.p_Exchange)
                && InstType.Equals(m_record.p_instType) && expDate.Equals(m_record.p_expDate)
                && strikePrice.Equals(m_record.p_strikePrice) && optionType.Equals(m_record.p_optType)
                && series.Equals(m_record.p_strSeries)) return;

                // The reset runs before the new values are copied in. It sets IsResetContent,
                // which blocks updates until the end of this method.
                ResetFAOMBPContent();

                m_record.p_Exchange = Exchange;
                m_record.p_instType = InstType;
                m_record.p_strName = symbolName;
                m_record.p_expDate = expDate;
                m_record.p_strikePrice = strikePrice;
                m_record.p_optType = optionType;
                m_record.p_strSeries = series;

                m_MWrecord.p_Exchange = Exchange;
                m_MWrecord.p_instType = InstType;
                m_MWrecord.p_strName = symbolName;
                m_MWrecord.p_expDate = expDate;
                m_MWrecord.p_strikePrice = strikePrice;
                m_MWrecord.p_optType = optionType;
                m_MWrecord.p_strSeries = series;
                // p_Spot is false, so fields arriving for this record go to the main switch in
                // UpdateWatch.
                m_MWrecord.p_Spot = false;

                a_SelSymbol.strExchange = Exchange;
                a_SelSymbol.strInstType = InstType;
                a_SelSymbol.strSymbol = symbolName;
                a_SelSymbol.strExpDate = expDate;
                a_SelSymbol.strStrike = strikePrice;
                a_SelSymbol.strOptType = optionType;
                a_SelSymbol.strSeries = series;

                ExchangeHelper a_ExgHelper;
                // An unknown exchange returns after the reset. IsResetContent then stays true, so
                // the grids show nothing until a later Subscribe succeeds.
                if (MdiTrading.CurrentExchanges.ContainsKey(Exchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[Exchange];
                }
                else
                {
                    return;
                }
                // The helper's precision sets each record's display format before its RIC is
                // resolved.
                m_record.setVenueDisplayFormat = a_ExgHelper.SetGetPrecision;
                m_record.SetFieldDisplayFormat();
                m_MWrecord.setVenueDisplayFormat = a_ExgHelper.SetGetPrecision;
                m_MWrecord.SetFieldDisplayFormat();

                // GetRIC fills each record's RIC by ref: "MB" for m_record and "FD" for
                // m_MWrecord. The scrip code is read back from m_record afterwards.
                a_ExgHelper.GetRIC(ref m_record, "MB");
                a_ExgHelper.GetRIC(ref m_MWrecord, "FD");
                strScripCode = m_record.p_strScripcode;
           
                if (a_ExgHelper.SetGetExgType.Equals("FO"))
                {

                    String spotSeries = "";
                    String exg = "NSE";
                    String selectedSymbol = "";
                    String UnderlyingScripCode = "";

                    Symbol aSymbols = a_ExgHelper.GetSymbol(symbolName);

                    // An unknown symbol returns before any subscription, leaving the grids reset.
                    if (aSymbols == null)
                    {
                        return;
                    }

                    // The underlying is found by reading the "UnderLyingScripcode" column of this
                    // instrument's row, then looking that code up in a fixed cash exchange's table
                    // to get "Series" and "SecurityCode". Missing rows leave all three as empty
                    // strings.
                    if (MdiTrading.CurrentExchanges.ContainsKey(exg))
                    {
                        ExchangeHelper a_cmExgHelper = MdiTrading.CurrentExchanges[exg];
                        DataRow dtRow = a_ExgHelper.GetEachRow(strScripCode);
                        if (dtRow != null)
                        {
                            UnderlyingScripCode = CommonModule.GetVal(dtRow, "UnderLyingScripcode", dtRow.Table).ToString();
                        }

                        if (UnderlyingScripCode != "")
                        {
                            DataRow dtRow1 = a_cmExgHelper.GetEachRow(UnderlyingScripCode);
                            if (dtRow1 != null)
                            {
                                spotSeries = CommonModule.GetVal(dtRow1, "Series", dtRow1.Table).ToString();
                                selectedSymbol = CommonModule.GetVal(dtRow1, "SecurityCode", dtRow1.Table).ToString();
                            }
                        }
                        m_Spotrecord.p_strName = selectedSymbol;
                        m_Spotrecord.p_Exchange = exg;
                        m_Spotrecord.p_strScripcode = UnderlyingScripCode;
                        m_Spotrecord.p_strSeries = spotSeries;
                        // The spot record uses the derivative exchange's precision, not the cash
                        // exchange's.
                        m_Spotrecord.setVenueDisplayFormat = a_ExgHelper.SetGetPrecision;
                        m_Spotrecord.SetFieldDisplayFormat();
                        m_Spotrecord.p_Spot = true;

                        a_cmExgHelper.GetRIC(ref m_Spotrecord, "FD");


                    }

                    if (aSymbols.Sector != null)
                    {
                        strSector = aSymbols.Sector.ToString();
                    }
                    if (aSymbols.SubSector != null)
                    {
                        strSubSector = aSymbols.SubSector.ToString();
                    }

                    // expDate needs at least seven characters, or Substring throws.
                    String YYExpYear = expDate.Substring(2, 3).ToString().ToUpper();
                    String DDexpDate = expDate.Substring(5, 2).ToString();
                    // The caption text is symbol plus date plus a space, then "FUT" or strike plus
                    // option type. For example, "ABC" with date "EXP", strike "100" and "CE" gives
                    // "ABCEXP 100CE".
                    strindustry = symbolName + expDate + " ";

                    if (InstType.StartsWith("FUT"))
                    {
                        strindustry = strindustry + "FUT";
                    }
                    else
                    {
                        strindustry = strindustry + strikePrice + optionType;
                    }
               
                    rngsectVal.Data = strSector;
                    rngsubsectVal.Data = strSubSector;

                    s = MdiTrading.resources.GetString("FAOMBPFO");
                    this.Text = s + " - " + strindustry;

                    tslMBPAll.Text = s + " - " + strindustry;
               
                    // For "FO" exchanges, column "4" rows 3 to 5 get the resource labels "CONH",
                    // "CONL" and "LUTIME". Their value cells in column "5" are cleared just below.
                    fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("CONH"));
                    fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("CONL"));
                    fgcValues.set_TextMatrix(5, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("LUTIME"));

                    // Only this one "FO" exchange name gets the "Spot" label. Other exchanges
                    // blank rows 7 and 8 of column "7", where the spot value would appear.
                    if (a_ExgHelper.SetGetExgName.Equals("NSEFO"))
                    {
                        fgcMBPFAO.set_TextMatrix(7, fgcMBPFAO.ColumnCollection.IndexOf("7"), "Spot");
                    }
                    else
                    {
                        fgcMBPFAO.set_TextMatrix(7, fgcMBPFAO.ColumnCollection.IndexOf("7"), "");
                        fgcMBPFAO.set_TextMatrix(8, fgcMBPFAO.ColumnCollection.IndexOf("7"), "");
                    }
                    fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("5"), "");
                    fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("5"), "");

                    strindustry = "";

                }

                else
                {
                    // For non-"FO" exchanges the symbol is found by scrip code, and a miss returns
                    // before subscribing.
                    Symbol a_symbol = a_ExgHelper.GetSymbolByScripCode(strScripCode);

                    if (a_symbol == null)
                    {
                        return;
                    }
               
                    if (a_symbol.Sector != null)
                    {
                        strSector = a_symbol.Sector.ToString();
                    }
                    if (a_symbol.SubSector != null)
                    {
                        strSubSector = a_symbol.SubSector.ToString();
                    }
                    if (a_symbol.SymbolFullName != null)
                    {
                        strindustry = a_symbol.SymbolFullName.ToString();
                    }

                    rngsectVal.Data = strSector;
                    rngsubsectVal.Data = strSubSector;


                    a_Symbol.strSeries = series;
                    a_Symbol.strSymbol = symbolName;

                    s = MdiTrading.resources.GetString("FAOMBPCM");
                    // The caption adds the ISIN that the helper returns for exchange, scrip code
                    // and series.
                    String InValue = "    ISIN - " + a_ExgHelper.GetISINScripcode(Exchange, strScripCode, series);
                    this.Text = s + " - " + strindustry + InValue;
                    fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("52WH"));
                    fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("52WL"));
                    fgcValues.set_TextMatrix(5, fgcValues.ColumnCollection.IndexOf("4"), MdiTrading.resources.GetString("Face Value"));

                    fgcMBPFAO.set_TextMatrix(7, fgcMBPFAO.ColumnCollection.IndexOf("7"), "");
                    fgcMBPFAO.set_TextMatrix(8, fgcMBPFAO.ColumnCollection.IndexOf("7"), "");
                    // The 52-week high, low and face value are written once here from the symbol
                    // data, not by the update feed.
                    if (a_symbol.m_52WeekHigh != null)
                    {
                        fgcValues.set_TextMatrix(3, fgcValues.ColumnCollection.IndexOf("5"), a_symbol.m_52WeekHigh);
                    }

                    if (a_symbol.m_52WeekLow != null)
                    {
                        fgcValues.set_TextMatrix(4, fgcValues.ColumnCollection.IndexOf("5"), a_symbol.m_52WeekLow);
                    }
                    if (a_symbol.Facevalue != null)
                    {
                        fgcValues.set_TextMatrix(5, fgcValues.ColumnCollection.IndexOf("5"), a_symbol.Facevalue);
                    }

                }
                // The tool strip caption is overwritten for both paths with every selection field.
                // Empty fields leave doubled spaces, for example "title - EXG ABC EQ     ".
                tslMBPAll.Text = s + " - " + Exchange + " " + symbolName + " " + series + " " + InstType + " " + expDate + " " + strikePrice + " " + optionType;

                b_IsMbpInitialData = true;

                // Clearing the flag re-enables both UpdateWatch overloads for the new
                // subscription.
                IsResetContent = false;

                // The spot updater is called only for this one "FO" exchange. oldRicSpot is still
                // replaced below for every exchange.
                if (a_ExgHelper.SetGetExgType.Equals("FO") && a_ExgHelper.SetGetExgName.Equals("NSEFO"))
                {
                    m_SpotrecUpdate.OnSubscribeUnSubscribe(ref oldRicSpot);
                }
                // The previous RIC is passed before it is replaced, so each updater receives the
                // old value together with the RIC now stored in its record.
                m_recUpdate.OnSubscribeUnSubscribe(ref oldRicMbp);
                m_MWrecUpdate.OnSubscribeUnSubscribe(ref oldRicWatch);
                oldRicSpot = m_Spotrecord.p_RIC;
                oldRicMbp = m_record.p_RIC;
                oldRicWatch = m_MWrecord.p_RIC;

            }
        }

        #region Compare MargnFinder with MBP
        public void MTMCalculation(string Exchange, string Symbol, string InstType, string expDate, string strikePrice, string OptionType)
        {
        }

        #endregion

        #endregion

        #region convert string to double
        /// <summary>
        /// Returns an empty string when the column is missing or holds DBNull, so callers can
        /// always call ToString. An empty string then fails TryParse, which leaves 0.
        /// </summary>
        private object GetVal(DataRow rw, string fieldName, DataTable OrdDataTable)
        {
            object retval = null;
            String sNull = "";
            if (OrdDataTable.Columns.Contains(fieldName))
            {
                if (rw[fieldName] != DBNull.Value)
                {
                    retval = rw[fieldName];
                }
                else
                {
                    retval = sNull;
                }// end else
            }//end if
            else
            {
                retval = sNull;
            }
            return retval;
        }

        #endregion

        /// <summary>
        /// Sums position totals over every row of DTable. The net quantity and net value totals go
        /// into row 8 of fgcMBPFAO, and the mark-to-market and gain-or-loss totals into rngMTM and
        /// rngGorL.
        /// </summary>
        public void SetCalculation(DataTable DTable, String LTPrice, Boolean b_LTPrice)
        {

            Double dTotalMTM = 0;
            Double dBuyQty_Total = 0;
            Double dValue_Total = 0;
            Double dTotalGorL = 0;


			foreach (DataRow rw in DTable.Rows)
			{
				try
				{
                    
					Double LTP = 0;
					Double buyQty = 0;
					Double sellQty = 0;
					Double Net_BuyValue = 0;
					Double Net_SellValue = 0;
					Double dMTM = 0;
					Double dQtyDiff = 0;
					Double dValue = 0;
					Double dvalDiff = 0;
					Double profit = 0;
					Double dGorL = 0;
					Double Units = 0;
					Double LotSize = 1d;
                    Double dPriceNum = 1d;
                    Double dPriceDen = 1d;
                    Double dGenNum = 1d;
                    Double dGenDen = 1d;
                    Double dQuantityForVal = 1d;

                    // Rows whose VenueCode is not a current exchange are skipped. nPrecision ends
                    // up as the format of the last row that was processed, and the totals are
                    // formatted with it.
                    string sVenueCode = GetVal(rw, "VenueCode", DTable).ToString();
                    if (MdiTrading.CurrentExchanges.ContainsKey(sVenueCode))
                    {
                        a_ExgHelper = MdiTrading.CurrentExchanges[sVenueCode];
                        nPrecision = a_ExgHelper.GetPrecision();
                    }
                    else
                    {
                        continue;
                    }
                    Double BuyValNew = 0;
                    Double SellValNew = 0;
                    Double ReceivedBuyVal = 0;
                    Double ReceivedSellVal = 0;
                    Double ConvertedBuyVal = 0;
                    Double ConvertedSellVal = 0;
                    Double BoughtQty = 0;
                    Double SoldQty = 0;
                    Double ReceivedBuyQty = 0;
                    Double ReceivedSellQty = 0;
                    Double ConvertedBuyQty = 0;
                    Double ConvertedSellQty = 0;

                    // With b_LTPrice true, the one passed price is used for every row. Otherwise
                    // each row's "LastTradePrice" is used.
                    if (b_LTPrice)
                    {
                        Double.TryParse(LTPrice, out LTP);
                    }
                    else
                    {
                        Double.TryParse(GetVal(rw, "LastTradePrice", DTable).ToString(), out LTP);
                    }

                    // Double.TryParse sets its out value to 0 on failure, so blank or missing
                    // columns count as 0. This includes LOTSIZE and the factor columns, whatever
                    // their initial values.
                    Double.TryParse(GetVal(rw, "BoughtQty", DTable).ToString(), out BoughtQty);
					Double.TryParse(GetVal(rw, "SoldQty", DTable).ToString(), out SoldQty);
                    Double.TryParse(GetVal(rw, "BuyValNew", DTable).ToString(), out BuyValNew);
					Double.TryParse(GetVal(rw, "SellValNew", DTable).ToString(), out SellValNew);
                    Double.TryParse(GetVal(rw, "Units", DTable).ToString(), out Units);
                    Double.TryParse(GetVal(rw, "BookedPandL", DTable).ToString(), out profit);

                    Double.TryParse(GetVal(rw, "CONVERTEDBUYQTY", DTable).ToString(), out ConvertedBuyQty);
                    Double.TryParse(GetVal(rw, "CONVERTEDBUYVAL", DTable).ToString(), out ConvertedBuyVal);
                    Double.TryParse(GetVal(rw, "CONVERTEDSELLQTY", DTable).ToString(), out ConvertedSellQty);
                    Double.TryParse(GetVal(rw, "CONVERTEDSELLVAL", DTable).ToString(), out ConvertedSellVal);
                    Double.TryParse(GetVal(rw, "RECEIVEDBUYQTY", DTable).ToString(), out ReceivedBuyQty);
                    Double.TryParse(GetVal(rw, "RECEIVEDSELLQTY", DTable).ToString(), out ReceivedSellQty);
                    Double.TryParse(GetVal(rw, "RECEIVEDBUYVAL", DTable).ToString(), out ReceivedBuyVal);
                    Double.TryParse(GetVal(rw, "RECEIVEDSELLVAL", DTable).ToString(), out ReceivedSellVal);

                    Double.TryParse(GetVal(rw, "LOTSIZE", DTable).ToString(), out LotSize);
                    Double.TryParse(GetVal(rw, "PRICENUM", DTable).ToString(), out dPriceNum);
                    Double.TryParse(GetVal(rw, "PRICEDEN", DTable).ToString(), out dPriceDen);
                    Double.TryParse(GetVal(rw, "GENNUM", DTable).ToString(), out dGenNum);
                    Double.TryParse(GetVal(rw, "GENDEN", DTable).ToString(), out dGenDen);

                    // A zero lot size becomes 1, and the quantity factor becomes Units. Otherwise
                    // the factor stays 1. Zero price or general factors become 1, so the division
                    // below never divides by zero.
                    if (LotSize == 0)
                    {
                        LotSize = 1d;
                        dQuantityForVal = Units;
                    }
                    if (dPriceNum == 0) dPriceNum = 1d;
                    if (dPriceDen == 0) dPriceDen = 1d;
                    if (dGenNum == 0) dGenNum = 1d;
                    if (dGenDen == 0) dGenDen = 1d;

                    // Received amounts are added and converted amounts subtracted, for both values
                    // and quantities.
                    Net_BuyValue = BuyValNew + ReceivedBuyVal - ConvertedBuyVal;
                    Net_SellValue = SellValNew + ReceivedSellVal - ConvertedSellVal;
                    buyQty = BoughtQty + ReceivedBuyQty - ConvertedBuyQty;
                    sellQty = SoldQty + ReceivedSellQty - ConvertedSellQty;

                    dBuyQty_Total = dBuyQty_Total + buyQty - sellQty;
                    dValue_Total = dValue_Total + Net_BuyValue - Net_SellValue;

                    dQtyDiff = buyQty - sellQty;
                    dvalDiff = Net_SellValue - Net_BuyValue;

                    // For example, bought 10, sold 4, buy value 1000, sell value 440, price 105,
                    // and every factor 1. Then dQtyDiff = 6 and dvalDiff = -560. dValue = 630, so
                    // dMTM = 70, and the totals grow by 6 in quantity and 560 in value.
                    dValue = dQtyDiff * LTP * LotSize * dPriceNum * dGenNum * dQuantityForVal / (dPriceDen * dGenDen);

                    // A flat position has no mark-to-market, and its gain or loss is the booked
                    // profit from "BookedPandL".
                    if (buyQty == sellQty)
                    {
                        dMTM = 0;
                        dGorL = profit;
                    }
                    else
                    {
                        dMTM = dvalDiff + dValue;
                        dGorL = dMTM;
                    }
                    dTotalMTM += dMTM;
                    dTotalGorL += dGorL;


                    //if any error occurs, we update the log file.
                }
                catch (Exception)
                {
                    // A failure in one row is logged, and the loop moves on with the totals built
                    // so far.
                    MdiTrading.pLogger.WriteLine(LogType.Error, "Error in set data");
                }

            }
            // Row 8 of fgcMBPFAO takes the net quantity total in column "9" and the net value
            // total in column "8".
            fgcMBPFAO.SetData(8, fgcMBPFAO.ColumnCollection.IndexOf("9"), dBuyQty_Total.ToString(nPrecision));
            fgcMBPFAO.SetData(8, fgcMBPFAO.ColumnCollection.IndexOf("8"), dValue_Total.ToString(nPrecision));


            rngMTM.Data = dTotalMTM.ToString(nPrecision);
            rngGorL.Data = dTotalGorL.ToString(nPrecision);

        }

        /// <summary>
        /// Clears the data cells of both grids and the records, sets the generic caption, and sets
        /// IsResetContent so that updates are ignored until the next Subscribe. It does nothing on
        /// a disposed form.
        /// </summary>
        private void ResetFAOMBPContent()
        {
            if (this.IsDisposed)
                return;
            b_IsMbpInitialData = false;

            // With nine rows this clears rows 1 to 5 in every column: the five list rows.
            fgcMBPFAO.Clear(ClearFlags.Content, 1, 0, fgcMBPFAO.Rows - 4, fgcMBPFAO.Cols - 1);
            fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 2, fgcMBPFAO.ColumnCollection.IndexOf("6"), "");
            fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 2, fgcMBPFAO.ColumnCollection.IndexOf("8"), "");
            fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 3, fgcMBPFAO.ColumnCollection.IndexOf("6"), "");
            fgcMBPFAO.set_TextMatrix(fgcMBPFAO.Rows - 3, fgcMBPFAO.ColumnCollection.IndexOf("8"), "");
            // The line above cleared row 7 of column "6", which also holds this label, so the
            // label is written again.
            fgcMBPFAO.set_TextMatrix(7, fgcMBPFAO.ColumnCollection.IndexOf("6"), MdiTrading.resources.GetString("DPRFloor"));

            fgcValues.set_TextMatrix(8, fgcValues.ColumnCollection.IndexOf("0"), "");
            fgcValues.set_TextMatrix(8, fgcValues.ColumnCollection.IndexOf("3"), "");
            fgcMBPFAO.set_TextMatrix(7, fgcMBPFAO.ColumnCollection.IndexOf("8"), "");
            fgcMBPFAO.set_TextMatrix(7, fgcMBPFAO.ColumnCollection.IndexOf("9"), "");
            fgcValues.set_TextMatrix(8, fgcValues.ColumnCollection.IndexOf("1"), "");
            fgcValues.set_TextMatrix(8, fgcValues.ColumnCollection.IndexOf("4"), "");

            fgcMBPFAO.set_TextMatrix(8, fgcMBPFAO.ColumnCollection.IndexOf("8"), "");
            fgcMBPFAO.set_TextMatrix(8, fgcMBPFAO.ColumnCollection.IndexOf("9"), "");
            // Rows 1 to Rows - 4 of each value column, rows 1 to 5 with nine rows, get the
            // MdiTrading.strDigits text.
            for (int i = 1; i < fgcValues.Rows - 3; i++)
            {
                fgcValues.set_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("1"), MdiTrading.strDigits);
                fgcValues.set_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("3"), MdiTrading.strDigits);
                fgcValues.set_TextMatrix(i, fgcValues.ColumnCollection.IndexOf("5"), MdiTrading.strDigits);
            }
            fgcValues.SetCellImage(1, fgcValues.ColumnCollection.IndexOf("0"), null);
            rngsectVal.Data = "";
            rngsubsectVal.Data = "";
            // Records are reset only once they have a RIC. The spot record is also unsubscribed
            // here, but the other two are not.
            if (m_record.p_RIC != null)
            {
                m_record.ResetContent();
            }
            if (m_MWrecord.p_RIC != null)
            {
                m_MWrecord.ResetContent();
            }
            if (m_Spotrecord.p_RIC != null)
            {
                m_SpotrecUpdate.UnSubscribe();
                m_Spotrecord.ResetContent();
            }

            this.Text = MdiTrading.resources.GetString("FAOMBPCM");
         
            IsResetContent = true;

        }

        /// <summary>
        /// Unsubscribes every record that has a non-empty RIC, resets its content, and then clears
        /// the grids. Called when the form closes.
        /// </summary>
        public void UnSubscribeMBP()
        {

            if (m_record.p_RIC != null && !m_record.p_RIC.Equals(""))
            {
                m_recUpdate.UnSubscribe();
                m_record.ResetContent();
            }
            if (m_MWrecord.p_RIC != null && !m_MWrecord.p_RIC.Equals(""))
            {
                m_MWrecUpdate.UnSubscribe();
                m_MWrecord.ResetContent();
            }
            if (m_Spotrecord.p_RIC != null && !m_Spotrecord.p_RIC.Equals(""))
            {
                m_SpotrecUpdate.UnSubscribe();
                m_Spotrecord.ResetContent();
            }
            ResetFAOMBPContent();
        }

        #region CiBase

        /// <summary>
        /// Writes depth lists into fgcMBPFAO. Each key is a field id that matches a column key, and
        /// each list entry goes to one row starting at row 1.
        /// </summary>
        public override void UpdateWatch(Dictionary<int, ArrayList> a_arrMbpList)
        {
                if (this.InvokeRequired)
                {
                    // Calls from another thread are posted back to the UI thread and return at
                    // once.
                    DoUpdateArrayDelegate a_delUpt = new DoUpdateArrayDelegate(UpdateWatch);
                    BeginInvoke(a_delUpt, a_arrMbpList);
                    return;
                }
                if (IsResetContent)
                {
                    return;
                }
                fgcMBPFAO.SuspendLayout();
            ArrayList a_used;
            foreach (int strFid in a_arrMbpList.Keys)
            {
                b_IsMbpInitialData = false;
                a_used = a_arrMbpList[strFid];
                // Ids with no matching column key are skipped.
                int strColIndex = fgcMBPFAO.ColumnCollection.IndexOf(strFid.ToString());
                if (strColIndex > -1)
                {
                    if (!this.IsDisposed)
                    {
                        // Rows 1 to 5 of the column are cleared first, so a shorter list leaves no
                        // stale values below it.
                        fgcMBPFAO.Clear(ClearFlags.Content, 1, strColIndex, 5, strColIndex);
                        // Writing stops at the grid's last row or the list's end, whichever comes
                        // first. A list of three fills rows 1 to 3, and one of eight entries would
                        // also fill rows 6 to 8.
                        for (int i = 1; i < fgcMBPFAO.Rows && i <= a_used.Count; i++)
                        {
                            // Doubles are formatted with nPrecision, and other values are stored
                            // as they are.
                            fgcMBPFAO.SetData(i, strColIndex, (a_used[i - 1]).GetType() == typeof(double) ? ((double)a_used[i - 1]).ToString(nPrecision) : a_used[i - 1]);
                        }

                        // For ids 6 to 9 the first entry is kept for CheckChangesMBP, so those
                        // lists must not be empty.
                        switch (strFid)
                        {
                            case 6:
                                strBBQ = a_used[0].ToString();
                                break;

                            case 7:
                                strBBP = a_used[0].ToString();
                                break;

                            case 8:
                                strBSQ = a_used[0].ToString();
                                break;

                            case 9:
                                strBSP = a_used[0].ToString();
                                break;
                        }
                    }
                }
            }
            fgcMBPFAO.ResumeLayout();
        }

        /// <summary>
        /// 'E', 'U' and 'D' set the matching arrow in row 1, column "0" of fgcValues. Any other
        /// character leaves the current image.
        /// </summary>
        public void SetIndicatorImage(char indicator)
        {
            if (indicator.Equals('E'))
            {
                Image A = SubscribSymbols.Properties.Resources.normalarrow;
                fgcValues.SetCellImage(1, fgcValues.ColumnCollection.IndexOf("0"), A);
            }
            else if (indicator.Equals('U'))
            {
                Image U = SubscribSymbols.Properties.Resources.uparrow;
                fgcValues.SetCellImage(1, fgcValues.ColumnCollection.IndexOf("0"), U);
            }
            else if (indicator.Equals('D'))
            {
                Image D = SubscribSymbols.Properties.Resources.downarrow1;
                fgcValues.SetCellImage(1, fgcValues.ColumnCollection.IndexOf("0"), D);
            }
        }
        /// <summary>
        /// Writes single field values from a record into fixed cells of fgcValues and fgcMBPFAO.
        /// Spot records update only the spot cell.
        /// </summary>
        public override void UpdateWatch(CiRecord a_rec)
        {
            // The row 5, column "4" label is read once, before the thread check; only field 35
            // uses it.
            String strDate = fgcValues.GetData(5, fgcValues.ColumnCollection.IndexOf("4")).ToString();
            if (this.InvokeRequired)
            {
                DoUpdateDelegate a_delUpt = new DoUpdateDelegate(UpdateWatch);
                BeginInvoke(a_delUpt, a_rec);
                return;
            }

            if (IsResetContent)
            {
                return;
            }

            IList<CiField> objFieldList = a_rec.GetArrayList().Values;

            fgcValues.SuspendLayout();

            String strLTQ = " ";
            for (int cnt = 0; cnt < objFieldList.Count; cnt++)
            {

                CiField fd = objFieldList[cnt];
                // Each field's state is reset to 0 as it is processed.
                fd.p_State = 0;

                // Doubles are formatted with nPrecision, and everything else uses ToString.
                String strvalue = (fd.p_Data).GetType() == typeof(double) ? ((double)fd.p_Data).ToString(nPrecision) : fd.p_Data.ToString();
                
                // A spot record writes only field 10, into row 8, column "7" of fgcMBPFAO, under
                // the "Spot" label. All its other fields are skipped.
                if (a_rec.p_Spot)
                {
                    switch (fd.p_Fid)
                    {
                        case 10:
                            fgcMBPFAO.SetData(8, fgcMBPFAO.ColumnCollection.IndexOf("7"), strvalue);
                            break;
                    }
                    continue;

                }


                switch (fd.p_Fid)
                {

                    // Fields 25 to 34 and 36 to 41 are listed only to be ignored, as are any ids
                    // without a case.
                    case 25:
                        break;
                    case 26:
                        break;
                    case 27:
                        break;
                    case 28:
                        break;
                    case 29:
                        break;
                    case 30:
                        break;
                    case 31:
                        break;
                    case 32:
                        break;
                    case 33:
                        break;
                    case 34:
                        break;
                    case 36:
                        break;
                    case 37:
                        break;
                    case 38:
                        break;
                    case 39:
                        break;
                    case 40:
                        break;
                    case 41:
                        break;
                    case 11:
                        fgcValues.SetData(2, fgcValues.ColumnCollection.IndexOf("5"), strvalue);
                        break;
                    case 12:
                        fgcValues.SetData(1, fgcValues.ColumnCollection.IndexOf("5"), strvalue);
                        break;
                    case 13:
                        fgcValues.SetData(2, fgcValues.ColumnCollection.IndexOf("3"), strvalue);
                        break;
                    case 14:
                        fgcValues.SetData(3, fgcValues.ColumnCollection.IndexOf("3"), strvalue);
                        break;
                    case 15:
                        fgcValues.SetData(1, fgcValues.ColumnCollection.IndexOf("3"), strvalue);
                        break;
                    case 16:
                        fgcValues.SetData(5, fgcValues.ColumnCollection.IndexOf("3"), strvalue);
                        break;
                    case 17:
                        fgcValues.SetData(4, fgcValues.ColumnCollection.IndexOf("1"), strvalue);

                        break;
                    case 18:
                        fgcValues.SetData(3, fgcValues.ColumnCollection.IndexOf("1"), strvalue);
                        break;
                    case 19:
                        fgcValues.SetData(5, fgcValues.ColumnCollection.IndexOf("1"), strvalue);
                        break;
                    case 10:
                        {
                            // When d_Table is set, each non-empty value of this field reruns
                            // SetCalculation, with the value as the price for every row.
                            String sLtprice = strvalue;
                            if (d_Table != null && !string.IsNullOrEmpty(sLtprice))
                            {
                                SetCalculation(d_Table, sLtprice, true);
                            }

                            // Stored so that field 20, if it comes later in the same record, can
                            // be shown together with it.
                            strLTQ = strvalue;
                            SetIndicatorImage(fd.p_Indicator);
                        }
                        break;
                    case 20:
                        {
                            // The combined text is field 20, then " @ ", then field 10. For
                            // example "25" and "101.50" give "25 @ 101.50". If field 20 comes
                            // first or alone, the second part is a single space.
                            strLTQ = strvalue + " @ " + strLTQ;
                            fgcValues.set_TextMatrix(1, fgcValues.ColumnCollection.IndexOf("1"), strLTQ);

                        }
                        break;
                    case 21:
                        fgcValues.SetData(4, fgcValues.ColumnCollection.IndexOf("3"), strvalue);
                        break;
                    case 22:
                        fgcValues.SetData(2, fgcValues.ColumnCollection.IndexOf("1"), strvalue);
                        break;

                    case 23:
                        // Fields 23 and 24 fill row 6 of fgcMBPFAO, in columns "6" and "8", next
                        // to the labels set in SetFlexText.
                        fgcMBPFAO.SetData(6, fgcMBPFAO.ColumnCollection.IndexOf("6"), strvalue);
                        break;
                    case 24:
                        fgcMBPFAO.SetData(6, fgcMBPFAO.ColumnCollection.IndexOf("8"), strvalue);
                        break;
                    case 42:
                        fgcValues.SetData(3, fgcValues.ColumnCollection.IndexOf("5"), strvalue);
                        break;
                    case 43:
                        fgcValues.SetData(4, fgcValues.ColumnCollection.IndexOf("5"), strvalue);
                        break;
                    case 72:
                        // Fields 72 and 73 fill row 8 of fgcMBPFAO, in columns "74" and "6".
                        fgcMBPFAO.SetData(8, fgcMBPFAO.ColumnCollection.IndexOf("74"), strvalue);
                        break;
                    case 73:
                        fgcMBPFAO.SetData(8, fgcMBPFAO.ColumnCollection.IndexOf("6"), strvalue);
                        break;
                    case 35:
                        {
                            // The value is shown only while the row 5 label reads exactly "LUT".
                            if (strDate.Equals("LUT"))
                            {
                                fgcValues.SetData(5, fgcValues.ColumnCollection.IndexOf("5"), strvalue);
                            }
                            break;
                        }
                }
            }
            fgcValues.ResumeLayout();
        }



        /// <summary>
        /// Returns true when any of the four values differs from the ones last stored by
        /// UpdateWatch. The checks stop at the first difference.
        /// </summary>
        private bool CheckChangesMBP(string a_strBBQ, string a_strBBP, string a_strBSQ, string a_strBSP)
        {
            bool blnIsChanged = false;
            if (!a_strBBQ.Equals(strBBQ))
                blnIsChanged = true;
            else if (!a_strBBP.Equals(strBBP))
                blnIsChanged = true;
            else if (!a_strBSQ.Equals(strBSQ))
                blnIsChanged = true;
            else if (!a_strBSP.Equals(strBSP))
                blnIsChanged = true;
            return blnIsChanged;
        }

        #endregion

        #region key down code

        /// <summary>
        /// Return picks the first list entry that starts with the typed text and subscribes. Other
        /// keys, except Escape, F5 and F6, open the list while it has items.
        /// </summary>
        private void cmbScripcode_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                cmbScripcode.SelectedIndex = cmbScripcode.FindString(cmbScripcode.Text);
                addSymol();
            }
            else if (!e.KeyCode.Equals(Keys.Escape) && !e.KeyCode.Equals(Keys.F5) && !e.KeyCode.Equals(Keys.F6) && cmbScripcode.Items.Count > 0 && !cmbScripcode.DroppedDown && !e.KeyCode.Equals(Keys.Return))
            {
                cmbScripcode.DroppedDown = true;
            }
        }

        private void cmbScripcode_KeyPress(object sender, KeyPressEventArgs e)
        {

            // Only digits and control keys such as Backspace reach the scrip code box.
            if (!char.IsDigit(e.KeyChar) && !char.IsControl(e.KeyChar))
            {
                e.Handled = true;
            }
        }

        /// <summary>
        /// Return selects the first symbol that starts with the typed text, ignoring case, then
        /// subscribes. If nothing matches, the index becomes -1 and addSymol warns about the
        /// missing symbol.
        /// </summary>
        private void cmbSymbol_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                cmbSymbol.SelectedIndex = cmbSymbol.FindString(cmbSymbol.Text);
                addSymol();
            }
            else if (!e.KeyCode.Equals(Keys.Escape) && !e.KeyCode.Equals(Keys.F5) && !e.KeyCode.Equals(Keys.F6) && cmbSymbol.Items.Count > 0 && !cmbSymbol.DroppedDown && !e.KeyCode.Equals(Keys.Return))
            {
                cmbSymbol.DroppedDown = true;
            }
        }
        /// <summary>
        /// The date list is fixed, so Return subscribes with the current selection.
        /// </summary>
        private void cmbDate_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                addSymol();
            }
            else if (!e.KeyCode.Equals(Keys.Escape) && !e.KeyCode.Equals(Keys.F5) && !e.KeyCode.Equals(Keys.F6) && cmbDate.Items.Count > 0 && !cmbDate.DroppedDown && !e.KeyCode.Equals(Keys.Return))
            {
                cmbDate.DroppedDown = true;
            }
        }

        /// <summary>
        /// Return selects the first strike that starts with the typed text before subscribing.
        /// addSymol itself checks the text, not the selection.
        /// </summary>
        private void cmbStrike_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                cmbStrike.SelectedIndex = cmbStrike.FindString(cmbStrike.Text);
                addSymol();
            }
            else if (!e.KeyCode.Equals(Keys.Escape) && !e.KeyCode.Equals(Keys.F5) && !e.KeyCode.Equals(Keys.F6) && cmbStrike.Items.Count > 0 && !cmbStrike.DroppedDown && !e.KeyCode.Equals(Keys.Return))
            {
                cmbStrike.DroppedDown = true;
            }
        }

        /// <summary>
        /// The designer sets KeyPreview, so Escape closes the form from any child control.
        /// </summary>
        private void FAOMBPForm_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.Close();
                e.Handled = false;
            }
        }

        private void cmbOptType_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                addSymol();
            }
        }

        /// <summary>
        /// Digits, control keys and '.' pass through, so typed strikes can have decimals.
        /// </summary>
        private void cmbStrike_KeyPress(object sender, KeyPressEventArgs e)
        {

            if (!char.IsDigit(e.KeyChar) && !char.IsControl(e.KeyChar))
            {
                if (!e.KeyChar.Equals('.'))
                {
                    e.Handled = true;
                }
            }
        }

        /// <summary>
        /// Return subscribes, and other keys open the series list.
        /// </summary>
        private void cmbSeries_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                addSymol();
            }
            else if (!e.KeyCode.Equals(Keys.Escape) && !e.KeyCode.Equals(Keys.F5) && !e.KeyCode.Equals(Keys.F6) && cmbSeries.Items.Count > 0 && !cmbSeries.DroppedDown && !e.KeyCode.Equals(Keys.Return))
            {
                cmbSeries.DroppedDown = true;
            }
        }

        /// <summary>
        /// Here Return is not used to subscribe; other keys, except Escape, F5 and F6, only open
        /// the list.
        /// </summary>
        private void cmbInstType_KeyDown(object sender, KeyEventArgs e)
        {
            if (!e.KeyCode.Equals(Keys.Escape) && !e.KeyCode.Equals(Keys.F5) && !e.KeyCode.Equals(Keys.F6) && cmbInstType.Items.Count > 0 && !cmbInstType.DroppedDown && !e.KeyCode.Equals(Keys.Return))
            {
                cmbInstType.DroppedDown = true;
            }
        }


        #endregion


        /// <summary>
        /// Typed symbols are forced to upper case. The caret position is saved and restored,
        /// because setting Text would otherwise move it.
        /// </summary>
        private void cmbSymbol_TextChanged(object sender, EventArgs e)
        {
            ComboBox a_Combo = (ComboBox)sender;
            int start = a_Combo.SelectionStart;
            a_Combo.Text = (a_Combo.Text).ToUpper();
            a_Combo.SelectionStart = start;
        }

        /// <summary>
        /// Refills the instrument type list from the selected exchange's segments. Without a
        /// selected, current exchange the list is left unchanged.
        /// </summary>
        public void addInstrumentType()
        {
            ExchangeHelper a_ExgHelper = null;

            String sExchange = null;
            if (cmbExchange.SelectedItem != null)
            {
                sExchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(sExchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[sExchange];
               
                    cmbInstType.Items.Clear();
                    foreach (String segment in a_ExgHelper.SetGetSegments)
                    {
                        cmbInstType.Items.Add(segment);
                    }
                }
            }
        }

        /// <summary>
        /// Sets up the selectors for the new exchange type. "CM" exchanges get symbol, series and
        /// scrip code. Other exchanges get instrument types, with the first selected, which
        /// cascades into symbols and dates. After load, an exchange different from the subscribed
        /// one clears the grids.
        /// </summary>
        private void cmbExchange_SelectionChangeCommitted(object sender, EventArgs e)
        {
            if (cmbExchange.SelectedItem != null)
            {
                ExchangeHelper a_ExgHelper;

                String strExchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
                    // The new exchange's precision applies from now on, even before the next
                    // subscription.
                    nPrecision = a_ExgHelper.GetPrecision();
                }
                else
                {
                    return;
                }
                if (a_ExgHelper.SetGetExgType.Equals("CM"))
                {
                    cmbInstType.SelectedIndex = -1;
                    cmbSymbol.Items.Clear(); cmbSymbol.Text = "";
                    cmbDate.Items.Clear();cmbDate.Text = "";
                    cmbStrike.Items.Clear();cmbStrike.Text = "";
                    cmbOptType.SelectedIndex = -1;

                    cmbInstType.Enabled = false;
                    cmbDate.Enabled = false;
                    cmbStrike.Enabled = false;
                    cmbOptType.Enabled = false;
                    cmbSeries.Items.Clear();cmbSeries.Text = "";cmbSeries.Enabled = true;
                    cmbScripcode.Items.Clear();cmbScripcode.Text = "";cmbScripcode.Enabled = true;
                    // The scrip code list is filled before the symbols. Selecting the first symbol
                    // then sets the scrip code through the commit handler.
                    a_ExgHelper.SetScripCodeCombo(ref cmbScripcode);
                    LoadCMSymbol();
                    cmbSymbol.Focus();
                }
                else
                {
                    cmbInstType.Items.Clear(); cmbInstType.Text = "";
                    cmbSymbol.Items.Clear(); cmbSymbol.Text = "";
                    cmbDate.Items.Clear(); cmbDate.Text = "";
                    cmbStrike.Items.Clear(); cmbStrike.Text = "";
                    cmbOptType.SelectedIndex = -1;
                    cmbInstType.Enabled = true;
                    cmbDate.Enabled = true;
                    addInstrumentType();
                    // Selecting index 0 raises cmbInstType_SelectedIndexChanged, which loads
                    // symbols. The helper must return at least one segment.
                    cmbInstType.SelectedIndex = 0;
                    cmbInstType.Focus();
                    cmbSeries.Items.Clear(); cmbSeries.Text = ""; cmbSeries.Enabled = false;
                    cmbScripcode.Items.Clear(); cmbScripcode.Text = ""; cmbScripcode.Enabled = false;
                }

                if (b_AfterLoad && m_record.p_Exchange != cmbExchange.SelectedItem.ToString())
                {
                    

                    ResetFAOMBPContent();
                }
                
            }
        }

        private void cmbExchange_KeyDown(object sender, KeyEventArgs e)
        {
            if (!e.KeyCode.Equals(Keys.Escape) && !e.KeyCode.Equals(Keys.F5) && !e.KeyCode.Equals(Keys.F6) && cmbExchange.Items.Count > 0 && !cmbExchange.DroppedDown && !e.KeyCode.Equals(Keys.Return))
            {
                cmbExchange.DroppedDown = true;
            }
        }

        #region ---------------------- package to MBP design - V10.7 -17/01/2013------------------------

        /// <summary>
        /// Passes date changes made from code to the commit handler, skipping null and empty
        /// selections.
        /// </summary>
        private void cmbDate_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbDate.SelectedItem != null && !cmbDate.SelectedItem.Equals(""))
            {
                cmbDate_SelectionChangeCommitted(sender, e);
            }
        }

        /// <summary>
        /// Wired to the scrip code box. On leaving, it selects the first item that starts with the
        /// typed text, ignoring case; for example, "ab" selects "ABC" before "ABCD". No match gives
        /// index -1. An exact match of the text is then selected and the caret moved to the end.
        /// </summary>
        private void Combo_Leave(object sender, EventArgs e)
        {
            ComboBox a_Combo = (ComboBox)sender;
            if (a_Combo.Items.Count > 0)
            {
                a_Combo.SelectedIndex = a_Combo.FindString(a_Combo.Text);
            }
            if (a_Combo.Items.Contains(a_Combo.Text))
            {
                a_Combo.SelectedItem = a_Combo.Text;
                a_Combo.SelectionStart = a_Combo.Text.Length;
            }
        }

        /// <summary>
        /// Closing always unsubscribes every record and clears the grids.
        /// </summary>
        private void FAOMBPForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            UnSubscribeMBP();
        }

        /// <summary>
        /// Typing a listed exchange name that differs from the subscribed one selects it on
        /// leaving, then runs the same setup as a user selection.
        /// </summary>
        private void cmbExchange_Leave(object sender, EventArgs e)
        {
            if (m_record.p_Exchange != this.cmbExchange.Text && (this.cmbExchange.Items.Contains(cmbExchange.Text)))
            {
                cmbExchange.SelectedItem = this.cmbExchange.Text;
                cmbExchange_SelectionChangeCommitted(null, null);
            }
        }

        private void cmbInstType_Leave(object sender, EventArgs e)
        {
            // Acts only once something with a type has been subscribed. A typed type that differs
            // is selected and run through the same handler as a selection change.
            if (!m_record.p_instType.Equals("") && m_record.p_instType != this.cmbInstType.Text)
            {
                cmbInstType.SelectedItem = this.cmbInstType.Text;
                cmbInstType_SelectedIndexChanged(null, null);
            }
        }

        private void cmbDate_Leave(object sender, EventArgs e)
        {
            // Same rule as for the type: a typed date that differs from the subscribed one is
            // selected and its strikes are reloaded.
            if (!m_record.p_expDate.Equals("") && m_record.p_expDate != this.cmbDate.Text)
            {
                cmbDate.SelectedItem = this.cmbDate.Text;
                cmbDate_SelectedIndexChanged(null, null);
            }
        }

        /// <summary>
        /// In dealer mode the header rows of fgcMBPFAO and fgcFaoSymbols are hidden and the form is
        /// made 15 pixels shorter. Calling it twice with true shrinks the form twice.
        /// </summary>
        public void SetFormSize(bool m_Dealer)
        {
            if (m_Dealer)
            {
                fgcMBPFAO.set_RowHidden(0, true);
                fgcFaoSymbols.set_RowHidden(0, true);
                this.Height = this.Height - 15;
            }
            else
            {
                fgcMBPFAO.set_RowHidden(0, false);
                fgcFaoSymbols.set_RowHidden(0, false);
            }

        }

        /// <summary>
        /// With KeyPreview on, the form sees key presses first. '+' and '-' are swallowed. Any
        /// other printable key typed while neither grid has focus, such as a letter in a combo,
        /// clears the displayed data.
        /// </summary>
        private void FAOMBPForm_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '+' || e.KeyChar == '-')
                e.Handled = true;
            if (!char.IsControl(e.KeyChar) && !e.KeyChar.Equals('+') && !e.KeyChar.Equals('-') && !fgcMBPFAO.Focused && !fgcValues.Focused)
               ResetFAOMBPContent();
        }
        

        /// <summary>
        /// For use inside a workspace: hides the selector panel, shows the caption tool strip
        /// instead and makes the form 10 pixels shorter.
        /// </summary>
        public void SetFAOMBPinWsp()
        {
            this.Height = this.Height - 10;
            
            panel1.Visible = false;
            tstripMBPAll.Visible = true;
         
          }

        private void FAOMBPForm_Activated(object sender, EventArgs e)
        {
            // While active, this form is registered as MdiTrading.faoOrderMBP; Deactivate clears
            // that again.
            MdiTrading.faoOrderMBP = this;
            IsActiveMBPFAO = !IsActiveMBPFAO;
        }

        private void FAOMBPForm_Deactivate(object sender, EventArgs e)
        {
            MdiTrading.faoOrderMBP = null;
            IsActiveMBPFAO = !IsActiveMBPFAO;
        }

        /// <summary>
        /// Every move stores the form's position in shared MdiTrading fields and sets the flag
        /// saying it has been recorded.
        /// </summary>
        private void FAOMBPForm_LocationChanged(object sender, EventArgs e)
        {
            MdiTrading.b_MBPPosition = true;
            MdiTrading.m_MBPXPos = this.Location.X;
            MdiTrading.m_MBPYPos = this.Location.Y;

        }
        #endregion Package to MBP Design - V10.7 - 17/01/2013

        /// <summary>
        /// Opens the color and font dialog on both grids. If it is applied, a result of 1 re-runs
        /// the custom layout and 2 restores the defaults. Other results change nothing.
        /// </summary>
        private void colorFontSettingsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Boolean formType = false;
            
            ColorFontSettings colorFontSetting = new ColorFontSettings(ref fgcMBPFAO,ref fgcValues, formType);
            colorFontSetting.ColorFontSetFormName(this,true);
            colorFontSetting.disableSelFont();
            colorFontSetting.ShowDialog();

            int comingOut = 0;
            if (colorFontSetting.IsApply)
            {
                comingOut = colorFontSetting.isDefault;
                switch (comingOut)
                {
                    case 1:
                        setCustomFlexGrid();
                        break;
                    case 2: setDefaultFlexGrid();
                        break;
                }

            }
        }

        private void saveColumnSettingsToolStripMenuItem_Click_1(object sender, EventArgs e)
        {
           
        }

        private void cmbStrike_Leave(object sender, EventArgs e)
        {
            // Once a strike has been subscribed, a typed strike that differs is selected on
            // leaving. Unlike the type and date, this reloads nothing.
            if (!m_record.p_strikePrice.Equals("") && m_record.p_strikePrice != this.cmbStrike.Text)
            {
                cmbStrike.SelectedItem = this.cmbStrike.Text;
            }
        }

        /// <summary>
        /// Hides or shows column 0 in both grids together.
        /// </summary>
        private void hideCaption(bool b_hide)
        {           
            fgcMBPFAO.set_ColHidden(0, b_hide);                
            fgcValues.set_ColHidden(0, b_hide);         
        }

        /// <summary>
        /// For "CM" exchanges, choosing a scrip code looks up its details and writes the matching
        /// series and symbol into those combos.
        /// </summary>
        private void cmbScripcode_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbExchange.SelectedItem != null)
            {
                ExchangeHelper a_ExgHelper;

                string strExchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
                  
                }
                else
                {
                    return;
                }

                if (a_ExgHelper.SetGetExgType.Equals("CM"))
                {
                    SelectedSymbol a_Symbol = new SelectedSymbol();
                    if (cmbScripcode.SelectedItem != null)
                    {
                        a_Symbol = a_ExgHelper.GetSymbolDetails(cmbScripcode.SelectedItem.ToString());
                        cmbSeries.Text = a_Symbol.strSeries;
                        cmbSymbol.Text = a_Symbol.strSymbol;
                    }
                }
            }
        }

        /// <summary>
        /// For "CM" exchanges, the reverse direction: choosing a series works out the scrip code
        /// for the selected symbol and series and shows it. Nothing happens unless both are
        /// selected.
        /// </summary>
        private void cmbSeries_SelectedIndexChanged(object sender, EventArgs e)
        {
            ExchangeHelper a_ExgHelper;
            string strScrip = "";
            SelectedSymbol a_Symbol = new SelectedSymbol();
            if (cmbExchange.SelectedItem != null)
            {

                string strExchange = cmbExchange.SelectedItem.ToString();
                if (MdiTrading.CurrentExchanges.ContainsKey(strExchange))
                {
                    a_ExgHelper = MdiTrading.CurrentExchanges[strExchange];
                   
                }
                else
                {
                    return;
                }
                if (cmbSymbol.SelectedItem != null && cmbSeries.SelectedItem != null)
                {
                    a_Symbol.strSymbol = cmbSymbol.SelectedItem.ToString();
                    a_Symbol.strSeries = cmbSeries.SelectedItem.ToString();
                    strScrip = a_ExgHelper.GetScripCode(a_Symbol);
                    cmbScripcode.Text = strScrip;
                }
            }
        }
    }
}
