/*
 * Passes an editable string's value to and from the XML text unchanged.
 */
namespace Charts
{
public class XMLStringItem : XMLItem
{
	EditableString value;
	
	public XMLStringItem(string tag, EditableString value) : base(tag)
	{
		this.value = value;
	}
	
    override public string GetText()
    {
    	return value.StringValue;
    }
	
    override public void SetText(string v)
    {
    	value.StringValue = v;
    }
}
}
