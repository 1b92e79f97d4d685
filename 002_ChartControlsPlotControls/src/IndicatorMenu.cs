/*
 * Builds the top-level "Indicators" menu item whose drop-down lays out the indicator entries in a
 * three-column table. All entries receive the same chart control, so whichever one is clicked, its
 * new plot goes to that one control; the array order is the display order.
 */
using System.Windows.Forms;

namespace ChartControls.PlotControls
{
	/// <summary>
	/// Top-level menu item; its drop-down is created and filled in the constructor and holds the
	/// indicator entries.
	/// </summary>
	public class IndicatorMenu : ToolStripMenuItem
	{
		///****************************************  methods *******************

		public IndicatorMenu(IChartControl cc)
		{
			this.Text = "Indicators";
			addItems(cc);
		}

		/// <summary>
		/// Add menu items.
		/// </summary>
		private void addItems(IChartControl cc) 
		{
			ToolStripDropDown dd = new ToolStripDropDown();
			this.DropDown = dd;
			// LayoutStyle must be set to Table before the cast below: LayoutSettings only becomes
			// a TableLayoutSettings once the table style is chosen, and the cast would throw
			// otherwise.
			dd.LayoutStyle = ToolStripLayoutStyle.Table;
			TableLayoutSettings t = (TableLayoutSettings)dd.LayoutSettings;
			// With three columns the table fills row by row: the 61 entries give 20 full rows plus
			// a last row holding only the Williams' Acc/Dist entry.
			t.ColumnCount = 3;

			// Entries appear left to right then down in this order, so the first row shows
			// Accumulation/Distribution, Acc/Swing Index and Aroon. A new indicator shows up in
			// the menu only once its entry is added here at the wanted position.
			ToolStripMenuItem[] mi = new ToolStripMenuItem[]
            {
                new IndicatorAccumulationDistribution(cc),
                new IndicatorAccumulationSwingIndex(cc),
                new IndicatorAroon(cc),
                new IndicatorAroonOscillator(cc),
                new IndicatorAverageTrueRange(cc),
                new IndicatorBollingerBands(cc),
                new IndicatorChaikinOscillator(cc),
                new IndicatorChaikinMoneyFlow(cc),
                new IndicatorChandeMomentumOscillator(cc),
                new IndicatorCommodityChannelIndex(cc),
                new IndicatorDEMA(cc),
                new IndicatorDetrendedPriceOscillator(cc),
                new IndicatorDirectionalMovementPM(cc),
                new IndicatorDirectionalMovementADX(cc),
                new IndicatorDirectionalMovementADXR(cc),
                new IndicatorDirectionalMovementDX(cc),
                new IndicatorEaseOfMovement(cc),
                new IndicatorEnvelope(cc),
                new IndicatorForecastOscillator(cc),
                new IndicatorIntradayMomentumIndex(cc),
                new IndicatorKlingerOscillator(cc),
                new IndicatorLinearRegression(cc),
                new IndicatorLinearRegressionSlope(cc),
                new IndicatorMACD(cc),
                new IndicatorMarketFacilitationIndex(cc),
                new IndicatorMassIndex(cc),
                new IndicatorMedianPrice(cc),
                new IndicatorMomentum(cc),
			    new IndicatorMoneyFlowIndex(cc),
                new IndicatorMovingAverage(cc),
                new IndicatorNegativeVolumeIndex(cc),
                new IndicatorOnBalanceVolume(cc),
                new IndicatorParabolicSAR(cc),
                new IndicatorPerformance(cc),
                new IndicatorPositiveVolumeIndex(cc),
                new IndicatorPriceChannel(cc),
                new IndicatorPriceOscillator(cc),
                new IndicatorPriceROC(cc),
                new IndicatorPriceVolumeTrend(cc),
                new IndicatorQStick(cc),
                new IndicatorRelativeMomentumIndex(cc),
                new IndicatorRelativeStrengthIndex(cc),
                new IndicatorRelativeVolatilityIndex(cc),
                new IndicatorStandardDeviation(cc),
                new IndicatorStandardError(cc),
                new IndicatorStochasticMomentumIndex(cc),
                new IndicatorStochasticOscillator(cc),
                new IndicatorSwingIndex(cc),
                new IndicatorTEMA(cc),
                new IndicatorTimeSeriesForecast(cc),
                new IndicatorTRIX(cc),
                new IndicatorTypicalPrice(cc),
                new IndicatorVerticalHorizontalFilter(cc),
                new IndicatorVolatilityChaikin(cc),
                new IndicatorVolume(cc),
                new IndicatorVolumeOscillator(cc),
                new IndicatorVolumeROC(cc), 
			    new IndicatorWeightedClose(cc),
                new IndicatorWildersSmoothing(cc),
                new IndicatorWilliamsR(cc),
		        new IndicatorWilliamsAccumulationDistribution(cc)
            };

			// Each entry is appended in array order, which fixes its table cell.
			for (int i = 0; i < mi.Length; i++)
				dd.Items.Add(mi[i]);
		}
	}
}
