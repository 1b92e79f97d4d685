/*
 * Plots one line from chart.F.per, applied to the price series picked by an editable source field,
 * index 0 by default, saved under the XML tag "source". Compute fetches that series through F's
 * indexer and refills the single values slot the renderer received in the constructor. It names
 * the line, and the legend caption "PER(...)", after the source. SetChart must come before
 * Compute.
 */
using System.Drawing;

namespace Charts
{
public class Performance : Indicator
{
    EditablePriceField source;
    LineStyleRenderer r;
    ChartLegend[] legends;
    ChartLegendSpan[] legendSpan;
    float[][] values;
    string name, lname;

    public Performance()
	{
	    source = new EditablePriceField("Source", 0);	
	    r = new LineStyleRenderer(Color.Red);
	    legends = new ChartLegend[] { new ChartLegend() };
	    legendSpan = new ChartLegendSpan[1]{ new ChartLegendSpan() };
        values = new float[1][];
	    // The labels stay empty until Compute runs, so Legends shows an empty caption before then.
	    name = lname = "";
		
		title = "Performance";
	    r.SetValues(values);	    
	}
	
 	public override void SetChart(Chart chart)
 	{
 		this.chart = chart;
 		r.SetChart(chart);
 	}
 	
	public override void Compute() 
	{
		int sref = source.PriceField;
		F f = chart.F;
		values[0] = f.per(f[sref]);
		name = Format.printf("%s(%s)", title, Source.getName(sref));
		lname = Format.printf("PER(%s)", Source.getName(sref));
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
    	return new EditItem[] { source.EditItem };
    }

	protected override XMLItem[] GetXMLItems() 
	{
		return new XMLItem[] { source.XMLItem("source") };
	}
}
}
