/*
 * Lets .NET code create and drive a COM charting control. The class has no managed code of its
 * own: every member is an extern stub with no body, and the runtime marshals each call to the COM
 * object behind the class's Guid. Strings cross as BSTRs, colors as 32-bit OLE_COLOR values or
 * plain ints, and enums as their underlying integers. Ordinary methods use dispatch IDs 62–148,
 * plus the standard about-box ID. Parameterised properties appear as get_/set_ methods that share
 * one dispatch ID in the range 150–170. Events from the control are described by the source
 * interface named on the class, and the implemented _DStockChartXEvents_Event interface is the
 * managed side that handlers subscribe through.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace STOCKCHARTXLib
{
    /// <summary>
    /// ComImport plus this Guid means `new StockChartXClass()` asks COM to create the object
    /// registered under that CLSID instead of building a managed instance, so construction depends
    /// on COM resolving that CLSID. FLicensed marks the coclass as licensed, so creation can need a
    /// license that the control accepts, and FControl marks it as an ActiveX control. The
    /// ComSourceInterfaces string is a list ended by a double null. ClassInterfaceType.None means
    /// no class interface is generated, so late-bound callers reach these members only through the
    /// interfaces the class implements.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), ComSourceInterfaces("STOCKCHARTXLib._DStockChartXEvents\0\0"), Guid("89D9AAAF-DC4F-4F72-ACF3-D2EDB8644A44"), ClassInterface(ClassInterfaceType.None)]
    public class StockChartXClass : _DStockChartX, StockChartX, _DStockChartXEvents_Event
    {
        /// <summary>
        /// With InternalCall and no body, the runtime supplies the call and forwards it to the COM
        /// object. Name is converted to a BSTR for the duration of the call, and both doubles pass
        /// by value. A JDate argument can be any double, such as one returned by ToJulianDate.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(98)]
        public virtual extern void AppendValue([MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        /// <summary>
        /// Same parameter list as AppendValue and AppendValueAsTick; only the dispatch ID tells
        /// them apart (62 here, 98 and 116 there). Under late binding the ID, not the method name,
        /// picks the native member, so swapping IDs would silently call the other method with
        /// arguments of identical types.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(62)]
        public virtual extern void EditValue([MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        /// <summary>
        /// Takes only the series name, exactly like RemoveSeries below; the two differ solely by
        /// dispatch ID (63 versus 99).
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(63)]
        public virtual extern void ClearValues([MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// No arguments and no result. Nothing in this declaration ties it to a particular point in
        /// a call sequence.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(64)]
        public virtual extern void Update();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(99)]
        public virtual extern void RemoveSeries([MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Records is a 32-bit signed int passed by value. ScrollRight has the identical shape
        /// under dispatch ID 66.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(65)]
        public virtual extern void ScrollLeft(int Records);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(66)]
        public virtual extern void ScrollRight(int Records);
        /// <summary>
        /// ZoomIn and ZoomOut share the ScrollLeft/ScrollRight shape (a single int Records) under
        /// IDs 67 and 68.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(67)]
        public virtual extern void ZoomIn(int Records);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(68)]
        public virtual extern void ZoomOut(int Records);
        /// <summary>
        /// Two read paths return a double directly: this one addresses a value by int record
        /// position, and GetValueByJDate addresses it by a double date. An int passed where a date
        /// is expected would convert silently to double, so the choice of overload-like method
        /// matters.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(69)]
        public virtual extern double GetValue([MarshalAs(UnmanagedType.BStr)] string Name, int Record);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(70)]
        public virtual extern double GetValueByJDate([MarshalAs(UnmanagedType.BStr)] string Name, double JDate);
        /// <summary>
        /// All six components are 32-bit ints and the result is a double, which fits the double
        /// JDate parameters used throughout. For example, year 2000, month 1, day 1 and zeros for
        /// the time produce whatever double the control computes, and that double can be fed to
        /// AppendValue unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(71)]
        public virtual extern double ToJulianDate(int nYear, int nMonth, int nDay, int nUHour, int nUMinute, int nUSecond);
        /// <summary>
        /// The return-value MarshalAs tells the marshaler to turn the returned BSTR into a managed
        /// string; the caller never handles the native BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(72)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string FromJulianDate(double JulianDate);
        /// <summary>
        /// SeriesType crosses as its integer value, and the int result is handed back unchanged.
        /// Panel is a plain int, the same kind of value AddChartPanel returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(100)]
        public virtual extern int AddSeries([MarshalAs(UnmanagedType.BStr)] string Name, SeriesType Type, int Panel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(73)]
        public virtual extern int AddChartPanel();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(74)]
        public virtual extern void ResetZoom();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(75)]
        public virtual extern void RemoveAllSeries();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(76)]
        public virtual extern void ZoomUserDefined();
        /// <summary>
        /// SaveFile and LoadFile each return an int that the marshaler passes through untouched.
        /// Only the control gives those values meaning, so callers must interpret them against its
        /// conventions.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(77)]
        public virtual extern int SaveFile([MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(78)]
        public virtual extern int LoadFile([MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(79)]
        public virtual extern void ClearDrawings();
        /// <summary>
        /// Series names the target series as a BSTR, and Value is a double, like the values stored
        /// through AppendValue.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(80)]
        public virtual extern void ShowLastTick([MarshalAs(UnmanagedType.BStr)] string Series, double Value);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(81)]
        public virtual extern void ReDrawYScale(int Panel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(82)]
        public virtual extern int GetPanelBySeriesName([MarshalAs(UnmanagedType.BStr)] string Series);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(83)]
        public virtual extern void PrintChart();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(84)]
        public virtual extern void RemoveSymbolObject([MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Six arguments mix a position (Panel, Value, Record) with identity and label (Key, Text).
        /// SymbolType crosses as an integer, and both strings are marshaled as BSTRs.
        /// AddSymbolObjectFromFile later takes the same layout, with a FileName in place of the
        /// SymbolType.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(85)]
        public virtual extern void AddSymbolObject(int Panel, double Value, int Record, SymbolType Type, [MarshalAs(UnmanagedType.BStr)] string Key, [MarshalAs(UnmanagedType.BStr)] string Text);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(86)]
        public virtual extern void AddUserSymbolObject(SymbolType Type, [MarshalAs(UnmanagedType.BStr)] string Key, [MarshalAs(UnmanagedType.BStr)] string Text);
        /// <summary>
        /// Color is marshaled as a 32-bit unsigned value, and the stdole.OLE_COLOR alias only
        /// records its type-library type for tools. In COM interop a bool parameter is marshaled as
        /// a VARIANT_BOOL by default, and that applies to Selectable here. X and Y are plain ints.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(87)]
        public virtual extern void AddStaticText(int Panel, [MarshalAs(UnmanagedType.BStr)] string Text, [MarshalAs(UnmanagedType.BStr)] string Key, [MarshalAs(UnmanagedType.U4), ComAliasName("stdole.OLE_COLOR")] uint Color, bool Selectable, int X, int Y);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(88)]
        public virtual extern void AddUserDefinedText([MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Drawn objects are addressed by an (ObjectType, Key) pair, which is reused by the Object*
        /// accessors and the GetObjectStart/End methods. ObjectZOrder and ObjectFillStyle take the
        /// same two values in reverse order (Key first); the compiler catches a swap because the
        /// types differ.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(89)]
        public virtual extern void RemoveObject(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(90)]
        public virtual extern void AddUserTrendLine([MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(91)]
        public virtual extern void SaveChartBitmap([MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(92)]
        public virtual extern double GetJDate([MarshalAs(UnmanagedType.BStr)] string Name, int Record);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(93)]
        public virtual extern void ForcePaint();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(94)]
        public virtual extern int GetXPixel(int Record);
        /// <summary>
        /// get_PanelY1 and set_PanelY1 share dispatch ID 150, because they are the property-get and
        /// property-put halves of one indexed property, and IDispatch tells them apart by
        /// invocation kind. In each setter the trailing p1/p2 argument is the value to store. For
        /// example, set_PanelY1(1, 40) writes 40 for panel 1, and get_PanelY1(1) reads the same
        /// property back.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(150)]
        public virtual extern int get_PanelY1(int Panel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(150)]
        public virtual extern void set_PanelY1(int Panel, int p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(151)]
        public virtual extern int get_PanelY2(int Panel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(151)]
        public virtual extern void set_PanelY2(int Panel, int p1);
        /// <summary>
        /// Colors here move as uint (OLE_COLOR). SeriesColor and BarColor use int instead, so
        /// copying a color between the two families needs a cast. For example,
        /// unchecked((int)0xFFFFFFFFu) becomes -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(152)][return: MarshalAs(UnmanagedType.U4), ComAliasName("stdole.OLE_COLOR")]
        public virtual extern uint get_ObjectColor(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(152)]
        public virtual extern void set_ObjectColor(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key, [MarshalAs(UnmanagedType.U4), ComAliasName("stdole.OLE_COLOR")] uint p2);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(153)]
        public virtual extern bool get_ObjectSelectable(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(153)]
        public virtual extern void set_ObjectSelectable(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        /// <summary>
        /// The enum result is converted straight from the integer the control returns. A value
        /// outside the declared members still arrives as a SeriesType holding that number.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(154)]
        public virtual extern SeriesType get_SeriesType([MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(154)]
        public virtual extern void set_SeriesType([MarshalAs(UnmanagedType.BStr)] string Name, SeriesType p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(155)]
        public virtual extern int get_SeriesStyle([MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(155)]
        public virtual extern void set_SeriesStyle([MarshalAs(UnmanagedType.BStr)] string Name, int p1);
        /// <summary>
        /// Here the object key parameter is called Name rather than Key, but it is still the second
        /// argument after ObjectType. The same goes for ObjectWeight and ObjectStyle.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(156)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ObjectText(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(156)]
        public virtual extern void set_ObjectText(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, [MarshalAs(UnmanagedType.BStr)] string p2);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(157)]
        public virtual extern int get_ObjectWeight(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(157)]
        public virtual extern void set_ObjectWeight(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, int p2);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(158)]
        public virtual extern int get_ObjectStyle(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(158)]
        public virtual extern void set_ObjectStyle(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, int p2);
        /// <summary>
        /// get_ShareScale returns a bool, and set_ShareScale takes it as p1, both keyed by series
        /// name under dispatch ID 159.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(159)]
        public virtual extern bool get_ShareScale([MarshalAs(UnmanagedType.BStr)] string Series);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(159)]
        public virtual extern void set_ShareScale([MarshalAs(UnmanagedType.BStr)] string Series, bool p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(160)]
        public virtual extern int get_SeriesColor([MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(160)]
        public virtual extern void set_SeriesColor([MarshalAs(UnmanagedType.BStr)] string Name, int p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(95)]
        public virtual extern int GetYPixel(double Value);
        /// <summary>
        /// The argument order is Record first and series name second, the reverse of GetValue(Name,
        /// Record). The compiler catches a swap because the types differ.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(161)]
        public virtual extern int get_BarColor(int Record, [MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(161)]
        public virtual extern void set_BarColor(int Record, [MarshalAs(UnmanagedType.BStr)] string Name, int p2);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(96)]
        public virtual extern void DrawTrendLine(int Panel, double LeftValue, int LeftRecord, double RightValue, int RightRecord, [MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Returns a bool where AddSeries returns an int. The Indicator enum crosses as an integer,
        /// and UserParams is marshaled as a VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(97)]
        public virtual extern bool AddIndicatorSeries(Indicator IndicatorType, [MarshalAs(UnmanagedType.BStr)] string Key, int Panel, bool UserParams);
        /// <summary>
        /// An indicator's parameters are reached through three typed property pairs (IDs 162, 163
        /// and 164) that share the (Key, ParamNum) address. ParamNum is a 16-bit short, so a
        /// parameter number above 32767 cannot be expressed.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(162)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_IndPropStr([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(162)]
        public virtual extern void set_IndPropStr([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, [MarshalAs(UnmanagedType.BStr)] string p2);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(163)]
        public virtual extern double get_IndPropDbl([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(163)]
        public virtual extern void set_IndPropDbl([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, double p2);
        /// <summary>
        /// Both the result and the stored value are shorts. An int from C# needs an explicit cast
        /// that truncates without warning: (short)40000 becomes -25536, because 40000 − 65536 =
        /// −25536.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(164)]
        public virtual extern short get_IndPropInt([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(164)]
        public virtual extern void set_IndPropInt([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, short p2);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(101)]
        public virtual extern void ShowHelp([MarshalAs(UnmanagedType.BStr)] string chmFileName, int helpTopic);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(102)]
        public virtual extern void ShowIndicatorDialog([MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(103)]
        public virtual extern void AddHorizontalLine(int Panel, double Value);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(104)]
        public virtual extern void RemoveHorizontalLine(int Panel, double Value);
        /// <summary>
        /// A single indexed double property under ID 165, addressed by an int Index instead of a
        /// key.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(165)]
        public virtual extern double get_PriceStyleParam(int Index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(165)]
        public virtual extern void set_PriceStyleParam(int Index, double p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(105)]
        public virtual extern void EnumIndicators();
        /// <summary>
        /// Max comes before Min, and both are doubles. Swapping them type-checks, so nothing at
        /// this layer detects the mistake.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(106)]
        public virtual extern void SetYScale(int Panel, double Max, double Min);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(107)]
        public virtual extern void ResetYScale(int Panel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(108)]
        public virtual extern void EnumPriceStyles();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(109)]
        public virtual extern double GetMaxValue([MarshalAs(UnmanagedType.BStr)] string Series);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(110)]
        public virtual extern void AddSymbolObjectFromFile(int Panel, double Value, int Record, [MarshalAs(UnmanagedType.BStr)] string FileName, [MarshalAs(UnmanagedType.BStr)] string Key, [MarshalAs(UnmanagedType.BStr)] string Text);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(111)]
        public virtual extern double GetMinValue([MarshalAs(UnmanagedType.BStr)] string Series);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(112)]
        public virtual extern int GetObjectStartRecord(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(113)]
        public virtual extern int GetObjectEndRecord(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(114)]
        public virtual extern double GetObjectStartValue(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(115)]
        public virtual extern double GetObjectEndValue(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Same parameter list as AppendValue, reached through its own dispatch ID (116).
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(116)]
        public virtual extern void AppendValueAsTick([MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(117)]
        public virtual extern int GetRecordByJDate(double JDate);
        /// <summary>
        /// Both colors are 32-bit unsigned OLE_COLOR values, unlike SeriesColor, which uses int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(118)]
        public virtual extern void SetSeriesUpDownColors([MarshalAs(UnmanagedType.BStr)] string Name, [MarshalAs(UnmanagedType.U4), ComAliasName("stdole.OLE_COLOR")] uint UpColor, [MarshalAs(UnmanagedType.U4), ComAliasName("stdole.OLE_COLOR")] uint DownColor);
        /// <summary>
        /// Moves an object addressed by (ObjectType, Key) by giving both ends as record/value
        /// pairs. The order is StartRecord, StartValue, EndRecord, EndValue, matching the four
        /// GetObjectStart/End readers.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(119)]
        public virtual extern void SetObjectPosition(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key, int StartRecord, double StartValue, int EndRecord, double EndValue);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(166)]
        public virtual extern bool get_SeriesVisible([MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(166)]
        public virtual extern void set_SeriesVisible([MarshalAs(UnmanagedType.BStr)] string Name, bool p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(120)]
        public virtual extern double GetYValueByPixel(int Pixel);
        /// <summary>
        /// Only a getter is declared, so at this layer SeriesName is read-only by int Index. The
        /// returned BSTR becomes a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(167)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_SeriesName(int Index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(121)]
        public virtual extern int GetIndicatorCountByType(Indicator IndicatorType);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(122)]
        public virtual extern void ResetBarColors();
        /// <summary>
        /// The six price-style readers are numbered out of step with their suffixes. ByJDate2 is
        /// 123, Value1 is 124, Value2 is 125, ByJDate1 is 126, ByJDate3 is 127 and Value3 is 128.
        /// Matching a method to its ID by its name's suffix would therefore pick the wrong one.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(123)]
        public virtual extern double GetPriceStyleValueByJDate2(double JDate);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(124)]
        public virtual extern double GetPriceStyleValue1(int Record);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(125)]
        public virtual extern double GetPriceStyleValue2(int Record);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(126)]
        public virtual extern double GetPriceStyleValueByJDate1(double JDate);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(127)]
        public virtual extern double GetPriceStyleValueByJDate3(double JDate);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(128)]
        public virtual extern double GetPriceStyleValue3(int Record);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(129)]
        public virtual extern void EnumSeries();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(130)]
        public virtual extern void MoveSeries([MarshalAs(UnmanagedType.BStr)] string Name, int FromPanel, int ToPanel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(131)]
        public virtual extern void EditValueByRecord([MarshalAs(UnmanagedType.BStr)] string Name, int Record, double Value);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(132)]
        public virtual extern void RecalculateIndicators();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(133)]
        public virtual extern void DrawLineStudy(StudyType Type, [MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// CrossOverRecord returns an int and CrossOverValue returns a double, for the same
        /// (Record, Series1, Series2) inputs. Series1 and Series2 are both strings, so passing them
        /// in the wrong order type-checks.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(134)]
        public virtual extern int CrossOverRecord(int Record, [MarshalAs(UnmanagedType.BStr)] string Series1, [MarshalAs(UnmanagedType.BStr)] string Series2);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(135)]
        public virtual extern double CrossOverValue(int Record, [MarshalAs(UnmanagedType.BStr)] string Series1, [MarshalAs(UnmanagedType.BStr)] string Series2);
        /// <summary>
        /// Line-study parameters use the (Key, short ParamNum) addressing of the indicator
        /// properties, but only a double form is declared here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(168)]
        public virtual extern double get_LineStudyParam([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(168)]
        public virtual extern void set_LineStudyParam([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, double p2);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(136)]
        public virtual extern bool IsSelected([MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(137)]
        public virtual extern int SaveGeneralTemplate([MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(138)]
        public virtual extern int LoadGeneralTemplate([MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(139)]
        public virtual extern int SaveObjectTemplate([MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(140)]
        public virtual extern int LoadObjectTemplate([MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(141)]
        public virtual extern int GetObjectCount(ObjectType Type);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(142)]
        public virtual extern void ClearAllSeries();
        /// <summary>
        /// The three AddCustomIndDlgIndProp* methods differ only in DefValue's type (string, int,
        /// double), and each returns a short. The int default here is wider than the short used by
        /// IndPropInt, so a default above 32767 fits here but cannot be stored through
        /// set_IndPropInt.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(143)]
        public virtual extern short AddCustomIndDlgIndPropStr([MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, [MarshalAs(UnmanagedType.BStr)] string DefValue);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(144)]
        public virtual extern short AddCustomIndDlgIndPropInt([MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, int DefValue);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(145)]
        public virtual extern short AddCustomIndDlgIndPropDbl([MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, double DefValue);
        /// <summary>
        /// UnmanagedType.Struct on an object makes the marshaler pass Data as a VARIANT, converting
        /// whatever managed value it holds. For example, a double[] travels as a SAFEARRAY of
        /// doubles. Append crosses as a VARIANT_BOOL, and the int result is returned unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(146)]
        public virtual extern int SetCustomIndicatorData([MarshalAs(UnmanagedType.BStr)] string IndicatorName, [MarshalAs(UnmanagedType.Struct)] object Data, bool Append);
        /// <summary>
        /// Key comes before ObjectType here, unlike get_ObjectColor. ZOrder crosses as its integer
        /// value in both directions.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(169)]
        public virtual extern ZOrder get_ObjectZOrder([MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(169)]
        public virtual extern void set_ObjectZOrder([MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType, ZOrder p2);
        /// <summary>
        /// Also ordered Key first, then ObjectType. FillStyle crosses as an integer.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(170)]
        public virtual extern FillStyle get_ObjectFillStyle([MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(170)]
        public virtual extern void set_ObjectFillStyle([MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType, FillStyle p2);
        /// <summary>
        /// GetVisibleMaxValue and GetVisibleMinValue sit beside GetMaxValue and GetMinValue, with
        /// the same single series argument under different IDs (147/148 versus 109/111).
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(147)]
        public virtual extern double GetVisibleMaxValue([MarshalAs(UnmanagedType.BStr)] string Series);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(148)]
        public virtual extern double GetVisibleMinValue([MarshalAs(UnmanagedType.BStr)] string Series);
        /// <summary>
        /// Dispatch ID -552 is the standard OLE DISPID_ABOUTBOX, which is how containers find a
        /// control's about box without knowing its name.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-552)]
        public virtual extern void AboutBox();
    }
}
