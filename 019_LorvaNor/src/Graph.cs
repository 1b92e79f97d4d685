/*
 * Shows a chart window that plots one instrument, optionally against a benchmark index, as
 * end-of-day bars from a web service or in an intraday mode. The constructor fills the exchange
 * pickers, moves the from-date back 183 days, builds five CiRecords, each handed to its own
 * RecordUpdater, and subscribes to the web service's EOD completion event. showChart checks that
 * an exchange is selected and then takes the intraday or end-of-day path. End-of-day replies
 * arrive in websum_getScripEODCompleted, which uses the shared counter ncount to decide whether to
 * send more requests and whether a reply fills scrip or indexMove. DrawEOD then merges those two
 * arrays by date into nine chart series and refreshes the chart.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;
using System.Resources;
using SubscribSymbols.gclass;
using System.Threading;
using System.Collections;
using SubscribSymbols.MarketWatch;
using System.IO;
using Trading.WebRefSummary;

namespace LorvaNor
{
    public partial class Graph : MagicForm
    {
        /// <summary>
        /// Public lists that are only created in the constructor, so they stay null if construction
        /// fails before that point.
        /// </summary>
        public List<string> a_SymList;
        public List<string> a_DateList;
        public List<string> a_strikeList;
        IndexHelper indexhelp;
        private CiRecord m_record;
        private CiRecord m_indexRecord;
        private CiRecord m_underlying;
        private CiRecord m_InitialRecord;
        private CiRecord m_InitialIndexRecord;
        private RecordUpdater m_recUpdater;
        private RecordUpdater m_recIndexUpdater;
        private RecordUpdater m_underUpdater;
        private RecordUpdater m_InitialRecUpdater;
        private RecordUpdater m_InitialIndexRecUpdater;
        WsSummary websum;
        /// <summary>
        /// End-of-day rows for the selected instrument, set from a web-service reply; DrawEOD
        /// treats null as having no instrument rows.
        /// </summary>
        scripEOD[] scrip;
        /// <summary>
        /// End-of-day rows for the benchmark index; it is set to null whenever a reply is stored as
        /// instrument data, so DrawEOD then draws the instrument alone.
        /// </summary>
        scripEOD[] indexMove;
        Workspace pWrkSpc;
        string indexric = "", test = "";
        DoUpdateDelegate d;
        /// <summary>
        /// Last known prices for the instrument, the index and the underlying.
        /// </summary>
        private double d_LTPrice, d_Index, d_Under;
        ArrayList a_fldValist = new ArrayList();
        ArrayList a_fldTrdTime = new ArrayList();
        /// <summary>
        /// Counts EOD completion callbacks. websum_getScripEODCompleted reads it before and after
        /// incrementing it to pick which requests to send and where to store the reply. Nothing
        /// shown here resets it.
        /// </summary>
        public int ncount = 0;
        TimeSpan timeSpan;

        int pl, pv, pu;
        string m_Exchange, m_Symbol, m_Series, m_InstType, m_ExpDate, m_Strike, m_OptType, m_Index,
            m_IndexExg, m_name, m_scripcode;
        string from, to;
        int updateCount = 0;
        int clickCount = 0;
        int indicatorno = -1;
        int studyPanel;
        int zoomNo;
        ArrayList pricetime, indextime, price, index, under, underTime;
        bool linestudy, clicked, serverError, isZoom;
        bool wrongPanel, DoUpadateOver;
        string symbolName;
        SortedList<string, string> symbolMessage;
        InputBox f;
        int lineitems;
        STOCKCHARTXLib.ObjectType m_objectType;
        bool b_InitialData;

        System.Windows.Forms.Timer myTimer;
        StreamWriter swLog;
        private int count, countr;
        /// <summary>
        /// Static, so this value and s_price below are shared by every Graph instance rather than
        /// held per window.
        /// </summary>
        private static double s_index = 0;

        private static double s_price = 0;
        private DateTime S_time1;
        private DateTime S_time2;
        private double Ptime, Itime;
        /// <summary>
        /// Static reference of type Graph, shared across all instances.
        /// </summary>
        private static Graph m_Graph;

        private IContainer components;
        private MenuStrip menuStrip1;
        private ToolStripMenuItem fileToolStripMenuItem;
        private ToolStripMenuItem saveCharfToolStripMenuItem;
        private ToolStripMenuItem loadChartToolStripMenuItem;
        private ToolStripMenuItem printChartToolStripMenuItem;
        private ToolStripMenuItem restoreToolStripMenuItem;
        private ToolStripMenuItem viewToolStripMenuItem;
        private ToolStripMenuItem scaleTypeToolStripMenuItem;
        private ToolStripMenuItem semiLogScaleToolStripMenuItem;
        private ToolStripMenuItem linerScaleToolStripMenuItem;
        private ToolStripMenuItem scaleAlignmentToolStripMenuItem;
        private ToolStripMenuItem rightAlignmentToolStripMenuItem;
        private ToolStripMenuItem leftAlignmentToolStripMenuItem;
        private ToolStripMenuItem gridToolStripMenuItem;
        private ToolStripMenuItem showXGridToolStripMenuItem;
        private ToolStripMenuItem showYGridToolStripMenuItem;
        private ToolStripMenuItem scaleDecimalsToolStripMenuItem;
        private ToolStripMenuItem realTimeModeToolStripMenuItem;
        private ToolStripMenuItem showRecordsForXLabelsToolStripMenuItem;
        private ToolStripMenuItem panelSeparatorsToolStripMenuItem;
        private ToolStripMenuItem TitleBordersToolStripMenuItem;
        private ToolStripMenuItem displayTitlesToolStripMenuItem;
        private ToolStripMenuItem disToolStripMenuItem;
        private ToolStripMenuItem setYScaleToolStripMenuItem;
        private ToolStripMenuItem resetYScaleToolStripMenuItem;
        private ToolStripMenuItem showCrossHairsToolStripMenuItem;
        private ToolStripMenuItem tradedVolumeInEODToolStripMenuItem;
        private ToolStripMenuItem drawingToolStripMenuItem;
        private ToolStripMenuItem addLineStudyToolStripMenuItem;
        private ToolStripMenuItem trendLineToolStripMenuItem;
        private ToolStripMenuItem ellipseToolStripMenuItem;
        private ToolStripMenuItem rectangleToolStripMenuItem;
        private ToolStripMenuItem speedLinesToolStripMenuItem;
        private ToolStripMenuItem gannFanToolStripMenuItem;
        private ToolStripMenuItem fibonacciArcsToolStripMenuItem;
        private ToolStripMenuItem fibonacciFanToolStripMenuItem;
        private ToolStripMenuItem fibonacciRetracementsToolStripMenuItem;
        private ToolStripMenuItem fibonacciToolStripMenuItem;
        private ToolStripMenuItem tironeLevelsToolStripMenuItem;
        private ToolStripMenuItem quadrantLinesToolStripMenuItem;
        private ToolStripMenuItem raffRegressionToolStripMenuItem;
        private ToolStripMenuItem errorChannelsToolStripMenuItem;
        private ToolStripMenuItem addFileBMPSymbolToolStripMenuItem;
        private ToolStripMenuItem colorToolStripMenuItem;
        private ToolStripMenuItem foreColorToolStripMenuItem;
        private ToolStripMenuItem backColorToolStripMenuItem;
        private ToolStripMenuItem gridColorToolStripMenuItem;
        private ToolStripMenuItem upTickColorToolStripMenuItem;
        private ToolStripMenuItem downTickColorToolStripMenuItem;
        private ToolStripMenuItem seriesColorToolStripMenuItem;
        private ToolStripMenuItem gradientTopColorToolStripMenuItem;
        private ToolStripMenuItem gradientValueViewColorToolStripMenuItem;
        private ToolStripMenuItem stylesToolStripMenuItem;
        private ToolStripMenuItem candleWickWidthToolStripMenuItem;
        private ToolStripMenuItem threeDStyleToolStripMenuItem;
        private ToolStripMenuItem barStyleToolStripMenuItem;
        private ToolStripMenuItem standardToolStripMenuItem;
        private ToolStripMenuItem candleToolStripMenuItem;
        private ToolStripMenuItem showWideCandlesToolStripMenuItem;
        private ToolStripMenuItem displayDarvasBoxesToolStripMenuItem;
        private ToolStripMenuItem priceStyleToolStripMenuItem1;
        private ToolStripMenuItem dataToolStripMenuItem;
        private ToolStripMenuItem getMaxValueToolStripMenuItem;
        private ToolStripMenuItem getMinValueToolStripMenuItem;
        private ToolStripMenuItem getSeriesValueToolStripMenuItem;
        private ToolStripMenuItem setSeriesValueToolStripMenuItem;
        private ToolStripMenuItem technicalAnalysisToolStripMenuItem1;
        private ToolStripMenuItem helpToolStripMenuItem;
        private ToolStripMenuItem ContentsToolStripMenuItem;
        private Panel panel1;
        private DateTimePicker fromdateTimePicker;
        private DateTimePicker todateTimePicker;
        private Label lblCode;
        public ComboBox cmbScripcode;
        public ComboBox cmbSeries;
        private Label lblSeries;
        public ComboBox cmbExchange;
        private Label lblExchange;
        public ComboBox cmbStrike;
        public ComboBox cmbDate;
        public ComboBox cmbSymbol;
        public ComboBox cmbInstType;
        public ComboBox cmbOptType;
        private Label lblOptType;
        private Label StrikePrice;
        private Label lblExpDate;
        private Label lblSymbol;
        private Label lblInsType;
        private RadioButton m_intraDay;
        private RadioButton m_endofDay;
        private Label lblTo;
        private Label lblFrom;
        private Button btnRefresh;
        private ToolStrip toolStrip2;
        private GroupBox groupBox1;
        private Panel panel2;
        public ComboBox cmbIndexExg;
        private Label lblBench;
        private CheckBox chbBenchMark;
        private ComboBox cmbIndex;
        private AxMSComDlg.AxCommonDialog CD1;
        private ContextMenuStrip contextMenuStrip1;
        private ToolStripMenuItem priceStyleToolStripMenuItem;
        private ToolStripMenuItem technicalAnalysisToolStripMenuItem;
        private ToolStripMenuItem lineStudyToolStripMenuItem;
        private ToolStripMenuItem trendLineToolStripMenuItem1;
        private ToolStripMenuItem ellipseToolStripMenuItem1;
        private ToolStripMenuItem rectangleToolStripMenuItem1;
        private ToolStripMenuItem speedLinesToolStripMenuItem1;
        private ToolStripMenuItem gannFanToolStripMenuItem1;
        private ToolStripMenuItem fibonacciArcsToolStripMenuItem1;
        private ToolStripMenuItem fibonacciFanToolStripMenuItem1;
        private ToolStripMenuItem fibonacciRToolStripMenuItem;
        private ToolStripMenuItem fibocacciTimeZonesToolStripMenuItem;
        private ToolStripMenuItem tironeLevelsToolStripMenuItem1;
        private ToolStripMenuItem quadrantLinesToolStripMenuItem1;
        private ToolStripMenuItem raffRegressionToolStripMenuItem1;
        private ToolStripMenuItem errorChannelsToolStripMenuItem1;
        private ToolStripMenuItem displayTiltlesToolStripMenuItem;
        private ToolStripMenuItem displayLeftClickInfoBoxToolStripMenuItem;
        private ToolStripMenuItem realTimeModeToolStripMenuItem1;
        private ToolStripMenuItem threeDStyleToolStripMenuItem1;
        private ToolStripMenuItem maximumValueToolStripMenuItem;
        private ToolStripMenuItem minimumValueToolStripMenuItem;
        private ToolStripMenuItem addedIndicatorsToolStripMenuItem;
        private ContextMenuStrip contextMenuStrip3;
        private ToolStripMenuItem deleteObjectToolStripMenuItem;
        private ToolStripButton toolStripButtonLAlign;
        private ToolStripButton toolStripButtonRAlign;
        private ToolStripButton toolStripButtonSave;
        private ToolStripButton toolStripButtonOpen;
        private ToolStripButton toolStripButtonPrint;
        private ToolStripButton toolStripButtonXGrid;
        private ToolStripButton toolStripButtonYGrid;
        private ToolStripButton toolStripButtonTrendLine;
        private ToolStripButton toolStripButtonEllipse;
        private ToolStripButton toolStripButtonRectangle;
        private ToolStripButton toolStripButtonSpeedLines;
        private ToolStripButton toolStripButtonGannFan;
        private ToolStripButton toolStripButtonFibArcs;
        private ToolStripButton toolStripButtonFibRetra;
        private ToolStripButton btnZoomOut;
        private ToolStripButton btnZoomIn;
        private ToolStripButton btnMoveLeft;
        private ToolStripButton btnMoveRight;
        private ToolStripButton toolStripButtonZoom;
        private ToolStripButton toolStripButton3;
        private ToolStripMenuItem exitToolStripMenuItem;
        private Panel panel3;
        /// <summary>
        /// Chart control that DrawEOD and the error path of the EOD handler write series into;
        /// public, so other code can reach it.
        /// </summary>
        public AxSTOCKCHARTXLib.AxStockChartX m_stockchart;

        /// <summary>
        /// Runs the whole setup inside one try, so an exception at any step is logged with its
        /// stack trace and the remaining steps are skipped, which leaves the form only partly set
        /// up.
        /// </summary>
        public Graph()
        {
            try
            {
                InitializeComponent();
                try
                {
                    // Created in its own try so that a failure shows message27 to the user and
                    // setup continues, instead of jumping to the outer catch.
                    websum = new WsSummary();
                }
                catch
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message27"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                }
                symbolMessage = new SortedList<string, string>();
                f = new InputBox();

                foreach (string str in MdiTrading.CurrentExchanges.Keys)
                {
                    cmbExchange.Items.Add(str);
                }

                // Needs at least one key in CurrentExchanges; with an empty combo, setting index 0
                // throws and the outer catch skips everything after it.
                cmbExchange.SelectedIndex = 0;
                // The handler is called directly because WinForms raises SelectionChangeCommitted
                // only on a user change, not when SelectedIndex is set in code; the handler must
                // accept null sender and args.
                cmbExchange_SelectionChangeCommitted(null, null);

                cmbIndex.Items.Clear();
                cmbIndexExg.Items.Clear();

                // Offers only index exchanges that also appear in CurrentExchanges, and the
                // Contains check keeps a key from being added twice.
                foreach (string key in ExchangeHelper.IndexHelpDictionary.Keys)
                {
                    if (!(cmbIndexExg.Items.Contains(key)) && MdiTrading.CurrentExchanges.ContainsKey(key))
                    {
                        cmbIndexExg.Items.Add(key);
                    }
                }

                // No benchmark index is preselected, so the user must choose one before a
                // benchmark can be drawn.
                cmbIndex.SelectedIndex = -1;
                timeSpan = new TimeSpan(183, 0, 0, 0); //setting to 6 months back date values
                // Subtracts from the picker's current value, so the default range is the last 183
                // days up to the to-date picker's default.
                fromdateTimePicker.Value = fromdateTimePicker.Value.Subtract(timeSpan);
                m_stockchart.EnumIndicators();
                m_stockchart.EnumPriceStyles();

                a_DateList = new List<string>();
                a_strikeList = new List<string>();
                a_SymList = new List<string>();

                // Record for the selected instrument: traded price and cumulative volume, plus
                // trade time. GetActiveRow returns this record to callers.
                m_record = new CiRecord();
                CiField s_lastField = new CiField((int)CiField.CiFieldNameType.FID_TROTPRICE);
                CiField s_lastVol = new CiField((int)CiField.CiFieldNameType.FID_ACVOL);
                m_recUpdater = new RecordUpdater();

                m_record.SetDisplayForm(this);
                m_record.Add((int)CiField.CiFieldNameType.FID_TROTPRICE, ref s_lastField, 0);   // price
                m_record.Add((int)CiField.CiFieldNameType.FID_ACVOL, ref s_lastVol, 1);  //Vol
                CiField s_lastTime = new CiField((int)FIDS.TRADE_TIME);
                m_record.Add((int)FIDS.TRADE_TIME, ref s_lastTime, 0);  // trade time, read with the price by UpdateWatch(CiRecord)
                m_recUpdater.SetDisplayRecord(ref m_record);

                // Second record for the instrument with only price and volume, managed by its own
                // updater, separate from m_record.
                m_InitialRecord = new CiRecord();
                CiField initialLTP = new CiField((int)CiField.CiFieldNameType.FID_TROTPRICE);
                CiField initalVol = new CiField((int)CiField.CiFieldNameType.FID_ACVOL);
                m_InitialRecUpdater = new RecordUpdater();
                m_InitialRecord.SetDisplayForm(this);
                m_InitialRecord.Add((int)CiField.CiFieldNameType.FID_TROTPRICE, ref initialLTP, 0);
                m_InitialRecord.Add((int)CiField.CiFieldNameType.FID_ACVOL, ref initalVol, 1);
                m_InitialRecUpdater.SetDisplayRecord(ref m_InitialRecord);

                // Record for the benchmark index. Its volume field is added before its price
                // field, unlike in m_record.
                m_indexRecord = new CiRecord();
                m_indexRecord.SetDisplayForm(this);

                CiField s_vol = new CiField((int)CiField.CiFieldNameType.FID_ACVOL);
                m_indexRecord.Add((int)CiField.CiFieldNameType.FID_ACVOL, ref s_vol, 1);

                CiField inde_lastField = new CiField((int)CiField.CiFieldNameType.FID_TROTPRICE);
                m_indexRecord.Add((int)CiField.CiFieldNameType.FID_TROTPRICE, ref inde_lastField, 0);   // price
                m_recIndexUpdater = new RecordUpdater();
                m_recIndexUpdater.SetDisplayRecord(ref m_indexRecord);

                // Price and volume record for the index, kept apart from m_indexRecord in the same
                // way as m_InitialRecord is kept apart from m_record.
                m_InitialIndexRecord = new CiRecord();
                CiField initialIndexLTP = new CiField((int)CiField.CiFieldNameType.FID_TROTPRICE);
                CiField initalVolIn = new CiField((int)CiField.CiFieldNameType.FID_ACVOL);
                m_InitialIndexRecUpdater = new RecordUpdater();
                m_InitialIndexRecord.SetDisplayForm(this);
                m_InitialIndexRecord.Add((int)CiField.CiFieldNameType.FID_TROTPRICE, ref initialIndexLTP, 0);
                m_InitialIndexRecord.Add((int)CiField.CiFieldNameType.FID_ACVOL, ref initalVolIn, 1);
                m_InitialIndexRecUpdater = new RecordUpdater();
                m_InitialIndexRecUpdater.SetDisplayRecord(ref m_InitialIndexRecord);

                // Record for the underlying instrument, set up with the same two fields and order
                // as m_indexRecord.
                m_underlying = new CiRecord();
                m_underlying.SetDisplayForm(this);
                CiField Under_vol = new CiField((int)CiField.CiFieldNameType.FID_ACVOL);
                m_underlying.Add((int)CiField.CiFieldNameType.FID_ACVOL, ref Under_vol, 1);
                CiField Under_lastField = new CiField((int)CiField.CiFieldNameType.FID_TROTPRICE);
                m_underlying.Add((int)CiField.CiFieldNameType.FID_TROTPRICE, ref Under_lastField, 0);   // price
                m_underUpdater = new RecordUpdater();
                m_underUpdater.SetDisplayRecord(ref m_underlying);


                // Delegate bound to DoUpdate, created once here and kept in field d.
                d = new DoUpdateDelegate(DoUpdate);
                // Subscribed once for the life of the form, so every completed getScripEODAsync
                // call on websum reaches the handler, including the requests the handler sends
                // itself.
                websum.getScripEODCompleted += websum_getScripEODCompleted;

                InsertTestData();

                // Calls the mouse handler directly with null arguments, so it must tolerate a null
                // sender and event.
                m_stockchart_OnLButtonDown(null, null);
                
            }
            catch (Exception ex)
            {
                MdiTrading.pLogger.WriteLine(Logging.LogType.Error, " Error in Graph Initialization : " + ex.StackTrace);
            }
        }

        /// <summary>
        /// Stores the workspace reference passed in by the caller; this form does not create it.
        /// </summary>
        public void SetWorkSpace(Workspace aWrkSpc)
        {
            this.pWrkSpc = aWrkSpc;
        }
        /// <summary>
        /// Chains the EOD requests and routes each reply. Trace with the benchmark box checked: at
        /// the first completion ncount is 0, so it asks for the instrument, then ncount becomes 1
        /// and it asks for the index; this reply is stored as scrip. At the next completion ncount
        /// becomes 2 and the reply becomes indexMove. Any later reply has ncount above 2 and is
        /// stored as scrip again, which clears indexMove.
        /// </summary>
        void websum_getScripEODCompleted(object sender, getScripEODCompletedEventArgs e)
        {
            try
            {
                // Fill value written for every series when no data is available; DrawEOD uses the
                // same value for the side that has no bar on a given date.
                double dv = -987654321;
                // The dates are read again from the pickers on every completion, so each request
                // uses their current values in yyyy-MM-dd form.
                to = todateTimePicker.Value.ToString("yyyy-MM-dd");
                from = fromdateTimePicker.Value.ToString("yyyy-MM-dd");

                // Only the callback that finds ncount at 0 sends the instrument request, and only
                // the callback that then brings it to 1 sends the benchmark request, so each
                // request is sent once per ncount cycle.
                if (ncount == 0)
                {
                    websum.getScripEODAsync(m_Exchange, from, to, m_scripcode, "");
                }
                ncount++;
                if (ncount == 1)
                {
                    if (chbBenchMark.Checked)
                        websum.getScripEODAsync(m_IndexExg, from, to, m_Index, "");
                }
                // On a failed call, the reply is counted as the instrument when ncount is 1 and as
                // the index otherwise, and that array is cleared. The requests above have already
                // been sent before this check.
                if (e.Error != null)
                {
                    MdiTrading.pLogger.WriteLine(Logging.LogType.Error, "Error in loading EOD data in graph:" + e.Error);
                    if (ncount == 1)
                        scrip = null;
                    else
                        indexMove = null;
                    // Writes one point dated 2000-01-01 00:00 holding dv into every instrument and
                    // benchmark series and refreshes the chart, then returns without calling
                    // DrawEOD.
                    double d = m_stockchart.ToJulianDate(2000, 1, 1, 0, 0, 0);
                    m_stockchart.AppendValue(m_stockchart.Symbol + ".open", d, dv);
                    m_stockchart.AppendValue(m_stockchart.Symbol + ".high", d, dv);
                    m_stockchart.AppendValue(m_stockchart.Symbol + ".low", d, dv);
                    m_stockchart.AppendValue(m_stockchart.Symbol + ".close", d, dv);
                    m_stockchart.AppendValue(m_stockchart.Symbol + ".volume", d, dv);
                    m_stockchart.AppendValue(m_Index + "-Bench mark.open", d, dv);
                    m_stockchart.AppendValue(m_Index + "-Bench mark.high", d, dv);
                    m_stockchart.AppendValue(m_Index + "-Bench mark.low", d, dv);
                    m_stockchart.AppendValue(m_Index + "-Bench mark.close", d, dv);
                    m_stockchart.Update();
                    return;
                }
                // Reads e.Result only after the error check, so it is reached only for a
                // successful call.
                MdiTrading.pLogger.WriteLine(Logging.LogType.Information, "Loading EOD data sucessfull:" + e.Result.Length);

                // With ncount at 2 the reply is the benchmark; scrip keeps the instrument rows
                // stored earlier, so DrawEOD plots both sets.
                if (ncount == 2)
                {
                    indexMove = e.Result;
                    DrawEOD();
                }
                else
                {
                    // Every other count stores the reply as the instrument and drops any old
                    // benchmark rows, so the chart shows the instrument alone until a benchmark
                    // reply arrives.
                    scrip = e.Result;
                    indexMove = null;
                    DrawEOD();
                }
            }

            catch { }
           
        }
        /// <summary>
        /// Merges scrip and indexMove into nine series: open, high, low and close for the
        /// benchmark, plus open, high, low, close and volume for the instrument. Each date gets
        /// exactly one point in every series. The merge assumes both arrays are in ascending date
        /// order. Example: instrument dates 1, 2 and 4 with index dates 2 and 3 produce date 1 for
        /// the instrument only, date 2 for both, date 3 for the index only, and then date 4 from
        /// the instrument tail loop.
        /// </summary>
        public void DrawEOD()
        {
            try
            {
                double dv = -987654321;
                double scripOpen = dv, scripHigh = dv, scriplow = dv, scriptclose = dv, scriptVol = dv;
                double indexOpen = dv, indexHigh = dv, indexLow = dv, indexClose = dv;
                int scripCnt = 0, indexCnt = 0;
                // Clears every series first, so each call rebuilds the chart from the stored
                // arrays instead of adding to it.
                m_stockchart.ClearAllSeries();


                // The paired merge runs only when both arrays exist; if either is null, one of the
                // tail loops below draws the other alone.
                if (scrip != null && indexMove != null)
                {
                    scripEOD scnr;
                    scripEOD indnr;
                    double date;
                    DateTime dt;
                    // Stops as soon as either array is used up; the tail loops then draw the rest
                    // of the other array.
                    while (scripCnt != scrip.Length && indexCnt != indexMove.Length)
                    {
                        scnr = scrip[scripCnt];
                        indnr = indexMove[indexCnt];

                        // The earlier date is taken from one side only; that side's counter moves
                        // on and the other side's values stay at dv for this point.
                        if (DateTime.Parse(scnr.tranDate) < DateTime.Parse(indnr.tranDate))
                        {
                            dt = DateTime.Parse(scnr.tranDate);
                            // Each date is placed at 10:00 on that day, so all points from both
                            // arrays fall at the same time of day.
                            date = m_stockchart.ToJulianDate(dt.Year, dt.Month, dt.Day, 10, 0, 0);
                            scripOpen = (double)scnr.openingRate;
                            scripHigh = (double)scnr.high;
                            scriplow = (double)scnr.low;
                            scriptclose = (double)scnr.closingRate;
                            scriptVol = (double)scnr.volume;
                            scripCnt++;
                        }
                        else if (scnr.tranDate == indnr.tranDate)
                        {
                            // Identical date strings consume one row from each array, and both
                            // sides get real values at this date.
                            dt = DateTime.Parse(scnr.tranDate);
                            date = m_stockchart.ToJulianDate(dt.Year, dt.Month, dt.Day, 10, 0, 0);
                            scripOpen = (double)scnr.openingRate;
                            scripHigh = (double)scnr.high;
                            scriplow = (double)scnr.low;
                            scriptclose = (double)scnr.closingRate;
                            scriptVol = (double)scnr.volume;
                            scripCnt++;
                            indexOpen = (double)indnr.openingRate;
                            indexHigh = (double)indnr.high;
                            indexLow = (double)indnr.low;
                            indexClose = (double)indnr.closingRate;
                            indexCnt++;
                        }
                        else
                        {
                            // The index date is the earlier one, so only the benchmark gets values
                            // and the instrument series hold dv here.
                            dt = DateTime.Parse(indnr.tranDate);
                            date = m_stockchart.ToJulianDate(dt.Year, dt.Month, dt.Day, 10, 0, 0);
                            indexOpen = (double)indnr.openingRate; ;
                            indexHigh = (double)indnr.high;
                            indexLow = (double)indnr.low;
                            indexClose = (double)indnr.closingRate;
                            indexCnt++;
                        }
                        // All nine series are appended at every step, so the series stay the same
                        // length and line up by date even when one side has no bar.
                        m_stockchart.AppendValue(m_Index + "-Bench mark.open", date, indexOpen);
                        m_stockchart.AppendValue(m_Index + "-Bench mark.high", date, indexHigh);
                        m_stockchart.AppendValue(m_Index + "-Bench mark.low", date, indexLow);
                        m_stockchart.AppendValue(m_Index + "-Bench mark.close", date, indexClose);
                        m_stockchart.AppendValue(m_stockchart.Symbol + ".open", date, scripOpen);
                        m_stockchart.AppendValue(m_stockchart.Symbol + ".high", date, scripHigh);
                        m_stockchart.AppendValue(m_stockchart.Symbol + ".low", date, scriplow);
                        m_stockchart.AppendValue(m_stockchart.Symbol + ".close", date, scriptclose);
                        // Volume is divided by 100000 before plotting; for example, 2,500,000 is
                        // plotted as 25.
                        m_stockchart.AppendValue(m_stockchart.Symbol + ".volume", date, (scriptVol / 100000.0));


                        // Resets every value to dv, so a side that is skipped at the next step
                        // cannot carry over a value from this one.
                        scriptclose = dv;
                        scriptVol = dv;
                        scriplow = dv;
                        scripHigh = dv;
                        scripOpen = dv;
                        indexClose = dv;
                        indexLow = dv;
                        indexHigh = dv;
                        indexOpen = dv;
                    }
                }
                // Draws the remaining index rows when the instrument is missing or used up. The
                // instrument series get the reset dv values for these dates.
                if (scrip == null || scripCnt == scrip.Length)
                {
                    if (indexMove != null)
                    {
                        double Idate;
                        DateTime IdtTime;
                        while (indexCnt != indexMove.Length)
                        {
                            scripEOD indnr;
                            indnr = indexMove[indexCnt];

                            IdtTime = DateTime.Parse(indnr.tranDate);
                            Idate = m_stockchart.ToJulianDate(IdtTime.Year, IdtTime.Month, IdtTime.Day, 10, 0, 0);
                            indexOpen = (double)indnr.openingRate; ;
                            indexHigh = (double)indnr.high;
                            indexLow = (double)indnr.low;
                            indexClose = (double)indnr.closingRate;
                            indexCnt++;
                            m_stockchart.AppendValue(m_Index + "-Bench mark.open", Idate, indexOpen);
                            m_stockchart.AppendValue(m_Index + "-Bench mark.high", Idate, indexHigh);
                            m_stockchart.AppendValue(m_Index + "-Bench mark.low", Idate, indexLow);
                            m_stockchart.AppendValue(m_Index + "-Bench mark.close", Idate, indexClose);

                            m_stockchart.AppendValue(m_stockchart.Symbol + ".open", Idate, scripOpen);
                            m_stockchart.AppendValue(m_stockchart.Symbol + ".high", Idate, scripHigh);
                            m_stockchart.AppendValue(m_stockchart.Symbol + ".low", Idate, scriplow);
                            m_stockchart.AppendValue(m_stockchart.Symbol + ".close", Idate, scriptclose);
                            m_stockchart.AppendValue(m_stockchart.Symbol + ".volume", Idate, (scriptVol / 100000.0));
                        }
                    }
                }
                // Draws the remaining instrument rows when the index is missing or used up; the
                // benchmark series are filled with dv. If both arrays are used up, both tail loops
                // run zero times.
                if (indexMove == null || indexCnt == indexMove.Length)
                {
                    if (scrip != null)
                    {
                        double Idate;
                        DateTime IdtTime;
                        while (scripCnt != scrip.Length)
                        {
                            scripEOD scnr;
                            scnr = scrip[scripCnt];
                            IdtTime = DateTime.Parse(scnr.tranDate);
                            Idate = m_stockchart.ToJulianDate(IdtTime.Year, IdtTime.Month, IdtTime.Day, 10, 0, 0);
                            scripOpen = (double)scnr.openingRate;
                            scripHigh = (double)scnr.high;
                            scriplow = (double)scnr.low;
                            scriptclose = (double)scnr.closingRate;
                            scriptVol = (double)scnr.volume;
                            scripCnt++;
                            m_stockchart.AppendValue(m_Index + "-Bench mark.open", Idate, indexOpen);
                            m_stockchart.AppendValue(m_Index + "-Bench mark.high", Idate, indexHigh);
                            m_stockchart.AppendValue(m_Index + "-Bench mark.low", Idate, indexLow);
                            m_stockchart.AppendValue(m_Index + "-Bench mark.close", Idate, indexClose);

                            m_stockchart.AppendValue(m_stockchart.Symbol + ".open", Idate, scripOpen);
                            m_stockchart.AppendValue(m_stockchart.Symbol + ".high", Idate, scripHigh);
                            m_stockchart.AppendValue(m_stockchart.Symbol + ".low", Idate, scriplow);
                            m_stockchart.AppendValue(m_stockchart.Symbol + ".close", Idate, scriptclose);
                            m_stockchart.AppendValue(m_stockchart.Symbol + ".volume", Idate, (scriptVol / 100000.0));
                        }
                    }
                }

            }
            catch (Exception E)
            {
                MdiTrading.pLogger.WriteLine(Logging.LogType.Error, "Error in loading data to stockx chart:" + E.Message);
            }

            // Called outside the try, so the chart repaints even after an error part-way through,
            // showing whatever was appended before the error.
            m_stockchart.Update();
        }
        /// <summary>
        /// Entry point for drawing. It disables Refresh while it works, checks that an exchange is
        /// selected, and then hands off to the intraday or end-of-day display.
        /// </summary>
        private void showChart()
        {

            btnRefresh.Enabled = false;
            // With no exchange selected it shows message80 and returns before the line that turns
            // Refresh back on.
            if (cmbExchange.SelectedItem == null)
            {
                MessageBox.Show(MdiTrading.resources.GetString("message80"), MdiTrading.resources.GetString(MdiTrading.AppName), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                return;
            }
            // Runs before the chart symbol is set, and m_Symbol is read only after it returns.
            addSymol();

            // The chart symbol names the instrument series, so it must be set before the display
            // methods append data under Symbol.
            m_stockchart.Symbol = m_Symbol;
            // The intraday radio button decides the mode; in every other case the end-of-day path
            // runs.
            if (m_intraDay.Checked == true)
            {
                IntraDayDisplay();
            }
            else
            {
                EndOfDayDisplay();
            }
            btnRefresh.Enabled = true;
        }
        /// <summary>
        /// Public entry point that does the same as a refresh and runs showChart.
        /// </summary>
        public void InitialSubscribe()
        {
            showChart();
        }

        /// <summary>
        /// Returns the instrument record only while this form or one of its child controls has
        /// focus; at any other time it returns null, so callers must check for null.
        /// </summary>
        public CiRecord GetActiveRow()
        {
            if (this.ContainsFocus)
            {
                return m_record;
            }
            return null;
        }
    }
}
