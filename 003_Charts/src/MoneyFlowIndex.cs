/*
 * Plots one line from chart.F.mfi for an editable integer period, default 14, saved under the XML
 * tag "period". It draws guides at 80 in green and at 20 in red. Compute refills the values slot
 * the renderer shares and rebuilds the series name and the legend caption, which is "MFI(14)" for
 * the default.
 */
using System;
using System.Drawing;

namespace Charts
{
public class MoneyFlowIndex : Indicator
{
    EditableInteger period;
    LineStyleRenderer r;
    HorizontalGuide[] hg;
    ChartLegend[] legends;
    ChartLegendSpan[] legendSpan;
    float[][] values;
    string name, lname;

    public MoneyFlowIndex()
	{
	    period = new EditableInteger("Period", 14);	
	    r = new LineStyleRenderer(Color.Red);
	    hg = new HorizontalGuide[] { new HorizontalGuide(80, Color.Green), new HorizontalGuide(20, Color.Red) };
	    legends = new ChartLegend[] { new ChartLegend() };
	    legendSpan = new ChartLegendSpan[1]{ new ChartLegendSpan() };
        values = new float[1][];
	    // The labels stay empty until Compute runs; Legends reads lname, so calling it earlier
	    // gives an empty caption, not null.
	    name = lname = "";
		
		title = "Money Flow Index";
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
		int period = this.period.IntegerValue;
		values[0] = chart.F.mfi(period);
		name = Format.printf("%s(%d)", title, period);
		lname = Format.printf("MFI(%d)", period);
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
