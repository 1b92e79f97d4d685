/*
 * Plots one red line from the values returned by chart.F.ad(). It has no editable parameters and
 * writes nothing to XML. The constructor gives the renderer the one-slot values array once, so
 * Compute only replaces that slot and the renderer sees the new series. SetChart must run before
 * Compute, because Compute reads chart.F.
 */
using System.Drawing;

namespace Charts
{
public class AccumulationDistribution : Indicator
{
    LineStyleRenderer r;
    ChartLegend[] legends;
    ChartLegendSpan[] legendSpan;
    float[][] values;
    
    public AccumulationDistribution()
	{
	    r = new LineStyleRenderer(Color.Red);
	    legends = new ChartLegend[] { new ChartLegend() };
	    legendSpan = new ChartLegendSpan[1]{ new ChartLegendSpan() };
        values = new float[1][];
		
		title = "Accumulation/Distribution";
	    r.SetValues(values);	    
	}
	
 	public override void SetChart(Chart chart)
 	{
 		this.chart = chart;
 		r.SetChart(chart);
 	}
 	
	public override void Compute() 
	{
		values[0] = chart.F.ad();
		r.SetNames(new string[] {title});		
	}

	protected override IndicatorRenderer[] GetRenderers() 
	{
		return new IndicatorRenderer[] { r };
	}
	
    public override int LegendsCount() 
    {
    	return legends.Length;
    }

    /// <summary>
    /// The caption and color are rewritten on each call, so a color changed on the renderer appears
    /// the next time legends are asked for.
    /// </summary>
    public override ChartLegend[] Legends() 
    {
    	legendSpan[0].Caption = "Acc/Dist";
    	legendSpan[0].Color = r.Color;
    	legends[0].SetLegendsSpan(legendSpan);
    	legends[0].Tooltip = title;
    	return legends;
    }

    protected override EditItem[] GetParameters(int pnumber)
    {
    	return new EditItem[] {};
    }

	protected override XMLItem[] GetXMLItems() 
	{
		return new XMLItem[] {};
	}
}
}
