/*
 * Edits a points-or-percent choice with two radio buttons in a group box; the percent button is
 * checked when the flag is set. Attach places the second button span pixels to the right of the
 * first, adds the group to the parent at x, y and returns 40 as the vertical space it used.
 * ApplyChanges writes the percent choice back and reports whether it changed.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
public class EditPointsPercent : EditItem
{
    EditablePointPercent ep;
    GroupBox group;
    RadioButton points = new RadioButton();
    RadioButton percent = new RadioButton();
    
    public EditPointsPercent(EditablePointPercent ep) : base(ep.Label, new GroupBox())
    {
    	this.ep = ep;
    	bool percentFlag = ep.PointPercent;

    	group = (GroupBox)control;
		group.AutoSize = false;
		group.Height = 36;
		group.Text = caption;
		
    	points.Text = "Ponits";
    	percent.Text = "Percent";
    	// Both buttons sit in the same group, so WinForms keeps only one of them checked as the
    	// user clicks.
    	points.Checked = !percentFlag;
    	percent.Checked = percentFlag;
    	
   	    points.AutoSize = false;
    	points.Width   = 90;
    	points.Height  = 17;
    	
   	    percent.AutoSize = false;
    	percent.Width   = 90;
    	percent.Height  = 17;
    	
    	group.Controls.Add(points);
    	group.Controls.Add(percent);
    	
    }
    
    override public int Attach(Control parent, int x, int y, int span)
    {
    	points.Location = new Point(6, 15);
    	percent.Location = new Point(6 + span, 15);
    	group.Location  = new Point(x, y);
		parent.Controls.Add(group);
		return 40;
    }
   
   public bool Percent
   {
   		get
   		{
   			return percent.Checked;
   		}
   }
   
   public override bool ApplyChanges()
   {   	
   	    if( ep.PointPercent != Percent ) 
   	    {
   	        ep.PointPercent = Percent;
   	        return true;
   	    } 
   	    return false;
   }
}
}
