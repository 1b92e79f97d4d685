/*
 * Creates a new note from a type name. Each name builds the class of the same name for the given
 * chart and plots. Matching is exact and case-sensitive. Any unlisted name, including null, gives
 * null, so callers must check the result before using it.
 */
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Charts
{
public class Notes
	{
	public static Note MakeNote(string name, Chart chart, ChartPlots plots)
		{
		// Each case string equals its class name. A new note type needs its own case here, or
		// MakeNote returns null for it.
		switch (name)
			{
			case "AndrewPitchfork": return new AndrewPitchfork(chart,plots);
			case "CycleLine": return new CycleLine(chart,plots);
			case "Ellipse": return new Ellipse(chart,plots);
			case "EquidistantChannel": return new EquidistantChannel(chart,plots);
			case "FibArc": return new FibArc(chart,plots);
			case "FibFan": return new FibFan(chart,plots);
			case "FibRet": return new FibRet(chart,plots);
			case "FibZone": return new FibZone(chart,plots);
			case "GannFan": return new GannFan(chart,plots);
			case "GannGrid": return new GannGrid(chart,plots);
			case "GannLine": return new GannLine(chart,plots);
			case "HorizontalLine": return new HorizontalLine(chart,plots);
			case "QuadrantLines": return new QuadrantLines(chart,plots);
			case "RaffRegression": return new RaffRegression(chart,plots);
			case "Rect": return new Rect(chart,plots);
			case "RegressionLine": return new RegressionLine(chart,plots);
			case "SpeedResistanceLines": return new SpeedResistanceLines(chart,plots);
			case "StandardDeviationChannel": return new StandardDeviationChannel(chart,plots);
			case "StandardErrorChannel": return new StandardErrorChannel(chart,plots);
			case "SymbolNote": return new SymbolNote(chart,plots);
			case "TextNote": return new TextNote(chart,plots);
			case "TironLevels3": return new TironLevels3(chart,plots);
			case "TironLevels5": return new TironLevels5(chart,plots);
			case "TrendLine": return new TrendLine(chart,plots);
			case "TrendLineByAngle": return new TrendLineByAngle(chart,plots);
			case "Triangle": return new Triangle(chart,plots);
			case "VerticalLine": return new VerticalLine(chart,plots);
			}
		// Reached for every name without a case above.
		return null;
		}
	}
}
