/*
 * Plots one line from chart.F.dpo for an editable integer period, default 14, saved under the XML
 * tag "period", with a blue horizontal guide at zero. Compute reads the current period and refills
 * the values slot the renderer shares. It rebuilds the long name, the title followed by "(14)",
 * and the short caption "DPO(14)" that Legends shows, so Legends relies on Compute having run.
 */
using System.Drawing;

namespace Charts
{
public class DetrendedPriceOscillator : Indicator
{
    EditableInteger period;
    LineStyleRenderer r;
    ChartLegend[] legends;
    HorizontalGuide[] hg;
    ChartLegendSpan[] legendSpan;
    float[][] values;
    string name, lname;

    public DetrendedPriceOscillator()
	{
	    period = new EditableInteger("Period", 14);	
	    r = new LineStyleRenderer(Color.Red);
	    legends = new ChartLegend[] { new ChartLegend() };
	    hg = new HorizontalGuide[] { new HorizontalGuide(0, Color.Blue) };
	    legendSpan = new ChartLegendSpan[1]{ new ChartLegendSpan() };
        values = new float[1][];
	    name = lname = "";
		
		title = "Detrended Price Oscillator";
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
		// The local variable hides the editable field, so the field is reached through
		// this.period.
		int period = this.period.IntegerValue;
		values[0] = chart.F.dpo(period);
		name = Format.printf("%s(%d)", title, period);
		lname = Format.printf("DPO(%d)", period);
		r.SetNames(new string[] {name});		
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
    	legendSpan[0].Caption = lname;
    	legendSpan[0].Color = r.Color;
    	legends[0].SetLegendsSpan(legendSpan);
    	legends[0].Tooltip = title;
    	return legends;
    }

    protected override EditItem[] GetParameters(int pnumber)
    {
    	return new EditItem[] { period.EditItem };
    }

	protected override XMLItem[] GetXMLItems() 
	{
		return new XMLItem[] { period.XMLItem("period") };
	}
}
}
