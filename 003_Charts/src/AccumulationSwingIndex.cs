/*
 * Plots one line from chart.F.aswing, driven by one editable decimal limit move that defaults to 3
 * and is saved under the XML tag "limit". Compute converts the limit to float and refills the
 * values slot the renderer shares. It then rebuilds both the long series name and the short legend
 * caption, so Legends shows empty text until Compute has run at least once.
 */
using System;
using System.Drawing;

namespace Charts
{
public class AccumulationSwingIndex : Indicator
{
    EditableDecimal lmove;
    LineStyleRenderer r;
    ChartLegend[] legends;
    ChartLegendSpan[] legendSpan;
    float[][] values;
    string name, lname;

    public AccumulationSwingIndex()
	{
	    lmove = new EditableDecimal("Limit Move", 3m);	
	    r = new LineStyleRenderer(Color.Red);
	    legends = new ChartLegend[] { new ChartLegend() };
	    legendSpan = new ChartLegendSpan[1]{ new ChartLegendSpan() };
        values = new float[1][];
	    // The labels start empty until Compute fills them in, so Legends never passes a null
	    // caption on.
	    name = lname = "";
		
		title = "Acc/Swing Index";
	    r.SetValues(values);
	}
	
 	public override void SetChart(Chart chart)
 	{
 		this.chart = chart;
 		r.SetChart(chart);
 	}
 	
	public override void Compute() 
	{
		float limit = (float)lmove.DecimalValue;
		values[0] = chart.F.aswing(limit);
		name = Format.printf("%s(%f)", title, limit);
		lname = Format.printf("ASWING(%f)", limit);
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
    	return new EditItem[] { lmove.EditItem };
    }

	protected override XMLItem[] GetXMLItems() 
	{
		return new XMLItem[] { lmove.XMLItem("limit") };
	}
}
}
