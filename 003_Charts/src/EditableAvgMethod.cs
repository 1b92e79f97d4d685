/*
 * Holds a label and an integer averaging-method value, and builds editor and XML items that wrap
 * this same object.
 */
namespace Charts
{

public class EditableAvgMethod : Editable
{
    string label;
    int pvalue;
            
	public EditableAvgMethod (string label, int val) 
	{
		this.label = label; 
		pvalue = val;
	}

	public string Label 
	{ 
		get { return label; }
		set { label = value; }
	}

    #region Editable implementation

    public int Method
    {
        get { return pvalue; }
        set { pvalue = value; }
    }

    public EditItem EditItem
    {
        // Each read of this property constructs a new editor object.
        get { return new EditAvgMethod(this); }
    }

    public XMLItem XMLItem(string tag)
    {
        // The caller's tag is passed through unchanged.
        return new XMLAvgMethodItem(tag, this);
    }

    #endregion
}

}
