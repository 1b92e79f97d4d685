// Stand-in for AxSTOCKCHARTXLib.AxStockChartX, the ActiveX wrapper of the StockChartX chart control
// (011_STOCKCHARTXLib holds its COM interop) that 019's Graph window hosts. The ActiveX can't run
// here (AxHost/COM activation aborts Mono), so this is a plain Control with the members and events
// the Graph window uses. It keeps what it is given: panels and their tops, series (panel, type,
// colour, weight, visibility) and their dated values, line studies and symbol objects, the display
// settings; it answers values, records, maxima/minima and panels from them, converts dates to
// Julian dates, enumerates its indicators and price styles, and saves/loads its series to/from a
// chart file (its own XML, not the control's binary .scf). It does not draw the chart (it paints
// its background and the series names only), compute indicator values, price styles or line
// studies, hit-test objects on the chart (so ItemLeftClick/ItemRightClick/SelectSeries are not
// raised by it) or print.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using STOCKCHARTXLib;

namespace AxSTOCKCHARTXLib
{
    /// <summary>
    /// Calls land in a few stores: a list of named series, found by name without regard to case,
    /// each holding (Julian date, value) pairs read back by 1-based record; a key-to-object
    /// dictionary for studies and symbols; and per-panel dictionaries of tops, bottoms and y
    /// scales. Each public event is raised from its explicit _DStockChartXEvents method, which
    /// wraps the arguments in the matching event object; left mouse-down, mouse-move, key-up and
    /// the two Enum calls drive those methods. Zoom and scroll work on a visible record range that
    /// is 0 until one of them sets it to 1..RecordCount, and ResetZoom zeroes it again.
    /// </summary>
    public delegate void _DStockChartXEvents_EnumIndicatorEventHandler(object sender, _DStockChartXEvents_EnumIndicatorEvent e);
    public delegate void _DStockChartXEvents_EnumPriceStyleEventHandler(object sender, _DStockChartXEvents_EnumPriceStyleEvent e);
    public delegate void _DStockChartXEvents_ItemLeftClickEventHandler(object sender, _DStockChartXEvents_ItemLeftClickEvent e);
    public delegate void _DStockChartXEvents_ItemRightClickEventHandler(object sender, _DStockChartXEvents_ItemRightClickEvent e);
    public delegate void _DStockChartXEvents_MouseMoveEventHandler(object sender, _DStockChartXEvents_MouseMoveEvent e);
    public delegate void _DStockChartXEvents_OnKeyUpEventHandler(object sender, _DStockChartXEvents_OnKeyUpEvent e);
    public delegate void _DStockChartXEvents_SelectSeriesEventHandler(object sender, _DStockChartXEvents_SelectSeriesEvent e);

    public class _DStockChartXEvents_EnumIndicatorEvent
    {
        public string indicatorName;
        public int indicatorType;
        public _DStockChartXEvents_EnumIndicatorEvent(string indicatorName, int indicatorType)
        {
            this.indicatorName = indicatorName;
            this.indicatorType = indicatorType;
        }
    }

    public class _DStockChartXEvents_EnumPriceStyleEvent
    {
        public string priceStyleName;
        public int priceStyle;
        public _DStockChartXEvents_EnumPriceStyleEvent(string priceStyleName, int priceStyle)
        {
            this.priceStyleName = priceStyleName;
            this.priceStyle = priceStyle;
        }
    }

    public class _DStockChartXEvents_ItemLeftClickEvent
    {
        public ObjectType objectType;
        public string name;
        public _DStockChartXEvents_ItemLeftClickEvent(ObjectType objectType, string name)
        {
            this.objectType = objectType;
            this.name = name;
        }
    }

    public class _DStockChartXEvents_ItemRightClickEvent
    {
        public ObjectType objectType;
        public string name;
        public _DStockChartXEvents_ItemRightClickEvent(ObjectType objectType, string name)
        {
            this.objectType = objectType;
            this.name = name;
        }
    }

    public class _DStockChartXEvents_MouseMoveEvent
    {
        public int x;
        public int y;
        public _DStockChartXEvents_MouseMoveEvent(int x, int y)
        {
            this.x = x;
            this.y = y;
        }
    }

    public class _DStockChartXEvents_OnKeyUpEvent
    {
        public int nChar;
        public int nRepCnt;
        public int nFlags;
        public _DStockChartXEvents_OnKeyUpEvent(int nChar, int nRepCnt, int nFlags)
        {
            this.nChar = nChar;
            this.nRepCnt = nRepCnt;
            this.nFlags = nFlags;
        }
    }

    public class _DStockChartXEvents_SelectSeriesEvent
    {
        public string name;
        public _DStockChartXEvents_SelectSeriesEvent(string name)
        {
            this.name = name;
        }
    }

    public class AxStockChartX : Control, ISupportInitialize, _DStockChartXEvents
    {
        // The control's value for "no value" (an empty slot, a missing record or series).
        public const double NullValue = -987654321;

        static readonly string[] IndicatorNames =
        {
            "Simple Moving Average", "Exponential Moving Average", "Weighted Moving Average",
            "Bollinger Bands", "MACD", "Relative Strength Index", "Stochastic Oscillator",
            "Directional Movement System", "Linear Regression Intercept", "Linear Regression Slope"
        };

        static readonly string[] PriceStyleNames = { "Standard", "Point & Figure", "Three Line Break", "Renko", "Kagi" };

        class Series
        {
            public string Name;
            public int Panel;
            public SeriesType Type;
            public int Color;
            public int Weight = 1;
            public bool Visible = true;
            public int Indicator = -1;
            public readonly List<KeyValuePair<double, double>> Values = new List<KeyValuePair<double, double>>();
        }

        class ChartObject
        {
            public ObjectType Type;
            public int Panel;
            public int Record;
            public double Value;
            public string Text;
            public string FileName;
        }

        readonly List<Series> series = new List<Series>();
        readonly Dictionary<string, ChartObject> objects = new Dictionary<string, ChartObject>();
        readonly Dictionary<int, int> panelY1 = new Dictionary<int, int>();
        readonly Dictionary<int, int> panelY2 = new Dictionary<int, int>();
        readonly Dictionary<int, double[]> yScales = new Dictionary<int, double[]>();
        readonly Dictionary<int, double> priceStyleParams = new Dictionary<int, double>();
        int firstVisible, lastVisible;

        public AxStockChartX()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            KeyUp += (sender, e) => ((_DStockChartXEvents)this).OnKeyUp(e.KeyValue, 1, 0);
        }

        #region events
        public event _DStockChartXEvents_EnumIndicatorEventHandler EnumIndicator;
        public event _DStockChartXEvents_EnumPriceStyleEventHandler EnumPriceStyle;
        public event _DStockChartXEvents_ItemLeftClickEventHandler ItemLeftClick;
        public event _DStockChartXEvents_ItemRightClickEventHandler ItemRightClick;
        public event _DStockChartXEvents_MouseMoveEventHandler MouseMoveEvent;
        public new event _DStockChartXEvents_OnKeyUpEventHandler OnKeyUp;
        public event _DStockChartXEvents_SelectSeriesEventHandler SelectSeries;
        public event EventHandler OnLButtonDown;

        void _DStockChartXEvents.EnumIndicator(string indicatorName, int indicatorType)
        {
            EnumIndicator?.Invoke(this, new _DStockChartXEvents_EnumIndicatorEvent(indicatorName, indicatorType));
        }

        void _DStockChartXEvents.EnumPriceStyle(string priceStyleName, int priceStyle)
        {
            EnumPriceStyle?.Invoke(this, new _DStockChartXEvents_EnumPriceStyleEvent(priceStyleName, priceStyle));
        }

        void _DStockChartXEvents.ItemLeftClick(ObjectType objectType, string name)
        {
            ItemLeftClick?.Invoke(this, new _DStockChartXEvents_ItemLeftClickEvent(objectType, name));
        }

        void _DStockChartXEvents.ItemRightClick(ObjectType objectType, string name)
        {
            ItemRightClick?.Invoke(this, new _DStockChartXEvents_ItemRightClickEvent(objectType, name));
        }

        void _DStockChartXEvents.MouseMove(int x, int y)
        {
            MouseMoveEvent?.Invoke(this, new _DStockChartXEvents_MouseMoveEvent(x, y));
        }

        void _DStockChartXEvents.OnKeyUp(int nChar, int nRepCnt, int nFlags)
        {
            OnKeyUp?.Invoke(this, new _DStockChartXEvents_OnKeyUpEvent(nChar, nRepCnt, nFlags));
        }

        void _DStockChartXEvents.SelectSeries(string name)
        {
            SelectedKey = name;
            SelectSeries?.Invoke(this, new _DStockChartXEvents_SelectSeriesEvent(name));
        }

        void _DStockChartXEvents.OnLButtonDown()
        {
            OnLButtonDown?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left)
                return;
            CurrentPanel = PanelAt(e.Y);
            ((_DStockChartXEvents)this).OnLButtonDown();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            ((_DStockChartXEvents)this).MouseMove(e.X, e.Y);
        }

        #endregion

        #region properties
        // Designer-saved state of the ActiveX; nothing in it is read here.
        public AxHost.State OcxState { get; set; }
        public string Symbol { get; set; } = "";
        public bool IgnoreSeriesLengthErrors { get; set; }
        public int RightDrawingSpacePixels { get; set; }
        public bool RealTimeXLabels { get; set; }
        public Color HorizontalSeparatorColor { get; set; } = Color.Black;
        public bool HorizontalSeparators { get; set; }
        public bool DisplayTitles { get; set; }
        public bool DisplayTitleBorder { get; set; }
        public bool DisplayInfoText { get; set; }
        public double YScaleMinTick { get; set; }
        public int ScaleAlignment { get; set; }
        public int ScalePrecision { get; set; } = 2;
        public ScaleType ScaleType { get; set; }
        public Color UpColor { get; set; } = Color.Lime;
        public Color DownColor { get; set; } = Color.Red;
        public Color ChartBackColor { get; set; } = Color.White;
        public Color ChartForeColor { get; set; } = Color.Black;
        public Color Gridcolor { get; set; } = Color.Gray;
        public Color BackGradientTop { get; set; } = Color.White;
        public Color BackGradientBottom { get; set; } = Color.White;
        public Color ValueViewGradientTop { get; set; } = Color.White;
        public Color ValueViewGradientBottom { get; set; } = Color.White;
        public bool ShowRecordsForXLabels { get; set; }
        public bool XGrid { get; set; }
        public bool YGrid { get; set; }
        public string VolumePostfixLetter { get; set; } = "";
        public bool ThreeDStyle { get; set; }
        public int BarWidth { get; set; } = 1;
        public double DarvasStopPercent { get; set; }
        public bool DarvasBoxes { get; set; }
        public PriceStyle PriceStyle { get; set; }
        public bool CrossHairs { get; set; }
        public int CurrentPanel { get; private set; }
        public ObjectType SelectedType { get; private set; }
        public string SelectedKey { get; private set; } = "";
        public int PanelCount { get; private set; }

        // Records run from 1 to RecordCount; the longest series sets the count.
        public int RecordCount
        {
            get { return series.Count == 0 ? 0 : series.Max(s => s.Values.Count); }
        }
        #endregion

        #region panels
        public int AddChartPanel()
        {
            return PanelCount++;
        }

        public int get_PanelY1(int panel)
        {
            int y;
            return panelY1.TryGetValue(panel, out y) ? y : 0;
        }

        public void set_PanelY1(int panel, int y)
        {
            panelY1[panel] = y;
        }

        public int get_PanelY2(int panel)
        {
            int y;
            return panelY2.TryGetValue(panel, out y) ? y : Height;
        }

        public void set_PanelY2(int panel, int y)
        {
            panelY2[panel] = y;
        }

        public void SetYScale(int panel, double max, double min)
        {
            yScales[panel] = new[] { max, min };
        }

        public void ResetYScale(int panel)
        {
            yScales.Remove(panel);
        }

        public int GetPanelBySeriesName(string name)
        {
            Series s = Find(name);
            return s == null ? -1 : s.Panel;
        }

        int PanelAt(int y)
        {
            int panel = 0;
            for (int p = 0; p < PanelCount; p++)
                if (get_PanelY1(p) <= y && y <= get_PanelY2(p))
                    panel = p;
            return panel;
        }
        #endregion

        #region series and values
        Series Find(string name)
        {
            return name == null ? null : series.FirstOrDefault(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase));
        }

        public int AddSeries(string name, SeriesType type, int panel)
        {
            Series s = Find(name);
            if (s == null)
                series.Add(s = new Series { Name = name });
            s.Type = type;
            s.Panel = panel;
            return series.IndexOf(s);
        }

        public void RemoveSeries(string name)
        {
            Series s = Find(name);
            if (s != null)
                series.Remove(s);
        }

        // Drops every series and panel.
        public void RemoveAllSeries()
        {
            series.Clear();
            panelY1.Clear();
            panelY2.Clear();
            yScales.Clear();
            PanelCount = 0;
        }

        // Empties every series and keeps the series and panels.
        public void ClearAllSeries()
        {
            foreach (Series s in series)
                s.Values.Clear();
        }

        public void ClearValues(string name)
        {
            Series s = Find(name);
            if (s != null)
                s.Values.Clear();
        }

        public void AppendValue(string name, double jDate, double value)
        {
            Series s = Find(name);
            if (s != null)
                s.Values.Add(new KeyValuePair<double, double>(jDate, value));
        }

        public void EditValue(string name, double jDate, double value)
        {
            Series s = Find(name);
            if (s == null)
                return;
            int i = s.Values.FindIndex(v => v.Key == jDate);
            if (i >= 0)
                s.Values[i] = new KeyValuePair<double, double>(jDate, value);
        }

        public double GetValue(string name, int record)
        {
            Series s = Find(name);
            if (s == null || record < 1 || record > s.Values.Count)
                return NullValue;
            return s.Values[record - 1].Value;
        }

        public double GetJDate(string name, int record)
        {
            Series s = Find(name);
            if (s == null || record < 1 || record > s.Values.Count)
                return NullValue;
            return s.Values[record - 1].Key;
        }

        public double GetMaxValue(string name)
        {
            Series s = Find(name);
            var values = s == null ? new double[0] : s.Values.Select(v => v.Value).Where(v => v != NullValue).ToArray();
            return values.Length == 0 ? NullValue : values.Max();
        }

        public double GetMinValue(string name)
        {
            Series s = Find(name);
            var values = s == null ? new double[0] : s.Values.Select(v => v.Value).Where(v => v != NullValue).ToArray();
            return values.Length == 0 ? NullValue : values.Min();
        }

        public double ToJulianDate(int nYear, int nMonth, int nDay, int nUHour, int nUMinute, int nUSecond)
        {
            // Julian day 2415018.5 is 1899-12-30 00:00, day 0 of the OLE date.
            return new DateTime(nYear, nMonth, nDay, nUHour, nUMinute, nUSecond).ToOADate() + 2415018.5;
        }

        public void set_SeriesType(string name, SeriesType type)
        {
            Series s = Find(name);
            if (s != null)
                s.Type = type;
        }

        public void set_SeriesColor(string name, int color)
        {
            Series s = Find(name);
            if (s != null)
                s.Color = color;
        }

        public void set_SeriesWeight(string name, int weight)
        {
            Series s = Find(name);
            if (s != null)
                s.Weight = weight;
        }

        public void set_SeriesVisible(string name, bool visible)
        {
            Series s = Find(name);
            if (s != null)
                s.Visible = visible;
        }

        public void set_PriceStyleParam(int index, double value)
        {
            priceStyleParams[index] = value;
        }
        #endregion

        #region indicators, price styles, objects
        public void EnumIndicators()
        {
            for (int i = 0; i < IndicatorNames.Length; i++)
                ((_DStockChartXEvents)this).EnumIndicator(IndicatorNames[i], i);
        }

        public void EnumPriceStyles()
        {
            for (int i = 0; i < PriceStyleNames.Length; i++)
                ((_DStockChartXEvents)this).EnumPriceStyle(PriceStyleNames[i], i);
        }

        // Adds the indicator's series to the panel; its values are not computed here.
        public bool AddIndicatorSeries(Indicator indicatorType, string key, int panel, bool userParams)
        {
            if (panel < 0 || panel >= PanelCount)
                throw new ArgumentOutOfRangeException("panel");
            AddSeries(key, SeriesType.LineChart, panel);
            Find(key).Indicator = (int)indicatorType;
            return true;
        }

        public int GetIndicatorCountByType(Indicator indicatorType)
        {
            return series.Count(s => s.Indicator == (int)indicatorType);
        }

        public void AddUserTrendLine(string key)
        {
            objects[key] = new ChartObject { Type = ObjectType.StudyLine, Panel = CurrentPanel };
        }

        public void DrawLineStudy(StudyType type, string key)
        {
            objects[key] = new ChartObject { Type = ObjectType.StudyLine, Panel = CurrentPanel, Text = type.ToString() };
        }

        public void AddSymbolObjectFromFile(int panel, double value, int record, string fileName, string key, string text)
        {
            if (objects.ContainsKey(key))
                throw new ArgumentException("An object with the key " + key + " already exists.");
            objects[key] = new ChartObject { Type = ObjectType.News, Panel = panel, Record = record, Value = value, FileName = fileName, Text = text };
        }

        public void RemoveObject(ObjectType objectType, string key)
        {
            ChartObject o;
            if (key != null && objects.TryGetValue(key, out o) && o.Type == objectType)
                objects.Remove(key);
        }
        #endregion

        #region view
        public void ZoomIn(int records)
        {
            Visible0();
            if (lastVisible - firstVisible > 2 * records)
            {
                firstVisible += records;
                lastVisible -= records;
            }
        }

        public void ZoomOut(int records)
        {
            Visible0();
            firstVisible = Math.Max(1, firstVisible - records);
            lastVisible = Math.Min(RecordCount, lastVisible + records);
        }

        public void ScrollLeft(int records)
        {
            Visible0();
            int n = Math.Min(records, firstVisible - 1);
            firstVisible -= n;
            lastVisible -= n;
        }

        public void ScrollRight(int records)
        {
            Visible0();
            int n = Math.Min(records, RecordCount - lastVisible);
            firstVisible += n;
            lastVisible += n;
        }

        public void ResetZoom()
        {
            firstVisible = lastVisible = 0;
        }

        // The user drags the area to zoom on the real control; the stand-in keeps the whole range.
        public void ZoomUserDefined()
        {
            ResetZoom();
        }

        void Visible0()
        {
            if (firstVisible == 0)
            {
                firstVisible = 1;
                lastVisible = RecordCount;
            }
        }

        // Not printed here (no printer); see the file's head.
        public void PrintChart()
        {
        }

        public new void Update()
        {
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.Clear(ChartBackColor);
            int y = 2;
            using (var brush = new SolidBrush(ChartForeColor))
                foreach (Series s in series.Where(s => s.Visible))
                {
                    e.Graphics.DrawString(s.Name + " (" + s.Values.Count + ")", Font, brush, 2, y);
                    y += Font.Height;
                }
        }
        #endregion

        #region chart file
        // Writes the symbol, panels and series with their values.
        public int SaveFile(string fileName)
        {
            var settings = new XmlWriterSettings { Indent = true };
            using (XmlWriter w = XmlWriter.Create(fileName, settings))
            {
                w.WriteStartElement("StockChartX");
                w.WriteAttributeString("Symbol", Symbol);
                w.WriteAttributeString("Panels", PanelCount.ToString());
                foreach (Series s in series)
                {
                    w.WriteStartElement("Series");
                    w.WriteAttributeString("Name", s.Name);
                    w.WriteAttributeString("Panel", s.Panel.ToString());
                    w.WriteAttributeString("Type", s.Type.ToString());
                    w.WriteAttributeString("Color", s.Color.ToString());
                    w.WriteAttributeString("Weight", s.Weight.ToString());
                    w.WriteAttributeString("Visible", s.Visible.ToString());
                    foreach (var v in s.Values)
                    {
                        w.WriteStartElement("V");
                        w.WriteAttributeString("J", XmlConvert.ToString(v.Key));
                        w.WriteAttributeString("Y", XmlConvert.ToString(v.Value));
                        w.WriteEndElement();
                    }
                    w.WriteEndElement();
                }
                w.WriteEndElement();
            }
            return 0;
        }

        public int LoadFile(string fileName)
        {
            var doc = new XmlDocument();
            doc.Load(fileName);
            XmlElement root = doc.DocumentElement;
            RemoveAllSeries();
            Symbol = root.GetAttribute("Symbol");
            PanelCount = int.Parse(root.GetAttribute("Panels"));
            foreach (XmlElement e in root.SelectNodes("Series"))
            {
                var s = new Series
                {
                    Name = e.GetAttribute("Name"),
                    Panel = int.Parse(e.GetAttribute("Panel")),
                    Type = (SeriesType)Enum.Parse(typeof(SeriesType), e.GetAttribute("Type")),
                    Color = int.Parse(e.GetAttribute("Color")),
                    Weight = int.Parse(e.GetAttribute("Weight")),
                    Visible = bool.Parse(e.GetAttribute("Visible"))
                };
                foreach (XmlElement v in e.SelectNodes("V"))
                    s.Values.Add(new KeyValuePair<double, double>(XmlConvert.ToDouble(v.GetAttribute("J")), XmlConvert.ToDouble(v.GetAttribute("Y"))));
                series.Add(s);
            }
            Invalidate();
            return 0;
        }
        #endregion

        public void BeginInit() { }
        public void EndInit() { }
    }
}
