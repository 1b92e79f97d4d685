/*
 * Edits a line weight through a combo box whose selected index is the weight itself, starting at
 * the current weight. ApplyChanges copies the selection back and returns true only when it was
 * different.
 */
namespace Charts
{
public class EditLineWeight : EditItem
{
    EditableLineWeight ew;
    LineWeightComboBox cmb;
    
    public EditLineWeight(EditableLineWeight ew) : base(ew.Label, new LineWeightComboBox())
    {
    	this.ew = ew;
    	cmb = (LineWeightComboBox)control;
    	cmb.Width = 90;
    	cmb.SelectedIndex = ew.Weight;
    }
    
    public int Weight
    {
   		get
   		{
   			return cmb.SelectedIndex;
   		}
    }
    
    public override bool ApplyChanges()
    {
   	    if( ew.Weight != Weight ) 
   	    {
   	        ew.Weight = Weight;
   	        return true;
   	    }
   	    return false;
    }
}
}
