#pragma warning disable 1591

namespace STOCKCHARTXLib
{
	// The enums and interfaces of the chart control's type library that the interop files and the
	// Graph window (019) name. Values are the chart's own numbering as the callers rely on it:
	// a selected series reports its SeriesType as its ObjectType, so the two sets do not overlap,
	// and 0 stays free as "nothing selected".

	public enum SeriesType
	{
		OHLC = 1,
		CUSTOM = 2,
		HISTOGRAM = 3,
		StockLine = 4,
		CandleStick = 5,
		LineChart = 6,
		VolumeBar = 7,
		VolumeLine = 8
	}

	public enum ObjectType
	{
		StudyLine = 20,
		News = 21
	}

	public enum StudyType
	{
		STUDY_ELLIPSE = 1,
		STUDY_RECTANGLE = 2,
		STUDY_SPEED_LINES = 3,
		STUDY_GANN_FAN = 4,
		STUDY_FIBONACCI_ARCS = 5,
		STUDY_FIBONACCI_FAN = 6,
		STUDY_FIBONACCI_RETRACEMENTS = 7,
		STUDY_FIBONACCI_TIME_ZONES = 8,
		STUDY_RETRACEMENTS = 9,
		STUDY_QUADRANT_LINES = 10,
		STUDY_ERROR_CHANNEL = 11,
		STUDY_REGRESSION_TREND = 12
	}

	// The Graph window casts a menu position to Indicator: the order is the order in which the
	// control enumerates its indicators (EnumIndicators).
	public enum Indicator
	{
		SimpleMovingAverage = 0,
		ExponentialMovingAverage = 1,
		WeightedMovingAverage = 2,
		BollingerBands = 3,
		MACD = 4,
		RelativeStrengthIndex = 5,
		StochasticOscillator = 6,
		DirectionalMovementSystem = 7,
		LinearRegressionIntercept = 8,
		LinearRegressionSlope = 9
	}

	// Also cast from a menu position (EnumPriceStyles order); 1 to 4 are the styles whose
	// parameters the Graph window sets.
	public enum PriceStyle
	{
		Standard = 0,
		PointAndFigure = 1,
		ThreeLineBreak = 2,
		Renko = 3,
		Kagi = 4
	}

	public enum ScaleType
	{
		SCALE_LINEAR = 0,
		SCALE_SEMILOG = 1
	}

	// Named in the interface's signatures only; no caller names a value.
	public enum ZOrder
	{
	}

	public enum SymbolType
	{
	}

	public enum FillStyle
	{
	}

	public enum ParamType
	{
	}

	/// <summary>
	/// The control's class interface. No CoClass is attached: the COM class must never be created
	/// here (COM activation aborts Mono), so nothing can "new" this interface.
	/// </summary>
	[global::System.Runtime.InteropServices.GuidAttribute("68A22D73-5C59-47A3-96A0-978E141AACA3")]
	public interface StockChartX : _DStockChartX, _DStockChartXEvents_Event
	{
	}

	/// <summary>
	/// The control's event (source) interface: the events the Graph window handles.
	/// </summary>
	public interface _DStockChartXEvents
	{
		void EnumIndicator(string indicatorName, int indicatorType);
		void EnumPriceStyle(string priceStyleName, int priceStyle);
		void ItemLeftClick(ObjectType objectType, string name);
		void ItemRightClick(ObjectType objectType, string name);
		void MouseMove(int x, int y);
		void OnKeyUp(int nChar, int nRepCnt, int nFlags);
		void SelectSeries(string name);
		void OnLButtonDown();
	}

	/// <summary>
	/// The event side of the class; StockChartXClass implements it with no members of its own,
	/// so it declares none.
	/// </summary>
	public interface _DStockChartXEvents_Event
	{
	}
}

#pragma warning restore 1591
