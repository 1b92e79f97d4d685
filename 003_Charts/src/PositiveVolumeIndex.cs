/*
 * Plots one line from chart.F.pvi, applied to the price series chosen by an editable source field.
 * The field defaults to index 0 and is saved under the XML tag "source". Compute looks the series
 * up in F by that index, refills the values slot the renderer shares, and names the line and the
 * legend caption after the source, as "PVI(" plus the source's name and ")". Legends shows an
 * empty caption until Compute has run.
 */
using System;
using System.Drawing;

namespace Charts
{
public class PositiveVolumeIndex : Indicator
{
    EditablePriceField source;
    LineStyleRenderer r;
    ChartLegend[] legends;
    ChartLegendSpan[] legendSpan;
    float[][] values;
    string name, lname;

    public PositiveVolumeIndex()
	{
	    source = new EditablePriceField("Source", 0);	
	    r = new LineStyleRenderer(Color.Red);
	    legends = new ChartLegend[] { new ChartLegend() };
	    legendSpan = new ChartLegendSpan[1]{ new ChartLegendSpan() };
        values = new float[1][];
	    name = lname = "";
		
		title = "Positive Volume Index";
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
		// The indexer on F picks the input series by its field number.
		values[0] = f.pvi(f[sref]);
		name = Format.printf("%s(%s)", title, Source.getName(sref));
		lname = Format.printf("PVI(%s)", Source.getName(sref));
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
