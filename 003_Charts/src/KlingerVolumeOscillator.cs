/*
 * Plots one red line from chart.F.kvo with a blue guide at zero; it has no editable parameters and
 * writes nothing to XML. The constructor gives the values array to the renderer, and Compute
 * replaces only its single slot. SetChart must therefore come before Compute, which reads chart.F.
 * Legends labels the line with the fixed caption "KVO" and the renderer's current color.
 */
using System.Drawing;

namespace Charts
{
public class KlingerVolumeOscillator : Indicator
{
    LineStyleRenderer r;
    HorizontalGuide[] hg;
    ChartLegend[] legends;
    ChartLegendSpan[] legendSpan;
    float[][] values;
    
    public KlingerVolumeOscillator()
	{
	    r = new LineStyleRenderer(Color.Red);
	    hg = new HorizontalGuide[] { new HorizontalGuide(0, Color.Blue) };
	    legends = new ChartLegend[] { new ChartLegend() };
	    legendSpan = new ChartLegendSpan[1]{ new ChartLegendSpan() };
        values = new float[1][];
		
		title = "Klinger Volume Oscillator";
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
		values[0] = chart.F.kvo();
		r.SetNames(new string[] { title });		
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
    	legendSpan[0].Caption = "KVO";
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
