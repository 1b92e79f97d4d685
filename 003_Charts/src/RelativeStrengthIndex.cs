/*
 * Plots the chart's rsi series for one price field and an editable period, with guide lines at 70
 * and 30. The constructor connects a one-slot value array to the line renderer. SetChart must run
 * before Compute, which reads chart.F, fills the slot and builds the names used by Legends.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
public class RelativeStrengthIndex: Indicator
	{
	private EditableInteger period;
	private EditablePriceField source;
	private LineStyleRenderer r;
	private HorizontalGuide[] hg;
	private ChartLegend[] legends;
	private ChartLegendSpan[] legendSpan;
	private float[][] values;
	private string name;
	private string lname;

	public RelativeStrengthIndex()
		{
		period = new EditableInteger("Period",14);
		source = new EditablePriceField("Source",0);
		r = new LineStyleRenderer(Color.Red);
		// The upper guide at 70 is green and the lower at 30 is red. They are assigned to the
		// inherited hguides at the end of the constructor.
		hg = new HorizontalGuide[]
			{
			new HorizontalGuide(70.0f,Color.Green),
			new HorizontalGuide(30.0f,Color.Red)
			};
		legends = new ChartLegend[] { new ChartLegend() };
		legendSpan = new ChartLegendSpan[] { new ChartLegendSpan() };
		// One series slot. Compute overwrites values[0] but keeps this array, which r received.
		values = new float[1][];
		name = "";
		lname = "";
		title = "Relative Streng thIndex";
		r.SetValues(values);
		hguides = hg;
		}

	public override void SetChart(Chart chart)
		{
		this.chart = chart;
		r.SetChart(chart);
		}

	public override void Compute()
		{
		int ps = period.IntegerValue;
		int so = source.PriceField;
		string sn = Source.getName(so);
		F f = chart.F;

		values[0] = f.rsi(f[so],ps);
		// With a period of 14 the short legend name is "RSI(X,14)", where X is the source's name.
		// The long name prefixes the title in the same way.
		name = Format.printf("%s(%s,%d)",title,sn,ps);
		lname = Format.printf("RSI(%s,%d)",sn,ps);
		r.SetNames(new string[] { name } );
		}

	protected override IndicatorRenderer[] GetRenderers()
		{
		return new IndicatorRenderer[] { r };
		}

	public override int LegendsCount()
		{
		return legends.Length;
		}


	public override ChartLegend[] Legends()
		{
		// The same legend objects are updated on each call. The caption is empty until Compute has
		// run.
		legendSpan[0].Caption = lname;
		legendSpan[0].Color = r.Color;
		legends[0].SetLegendsSpan(legendSpan);
		legends[0].Tooltip = title;
		return legends;
		}


	protected override EditItem[] GetParameters(int pnumber)
                        {
                        // pnumber is not read; period comes before source.
                        return new EditItem[] { period.EditItem, source.EditItem };
                        }

	protected override XMLItem[] GetXMLItems()
		{
		return new XMLItem[] { period.XMLItem("period"), source.XMLItem("source") };
		}


	}
}
