/*
 * Reads and writes an editable boolean as the text "true" or "false". Any other text, including
 * "True", loads as false, because the comparison is case-sensitive.
 */
using System;

namespace Charts
{
public class XMLBooleanItem : XMLItem
{
	EditableBoolean value;
	
	public XMLBooleanItem(string tag, EditableBoolean value) : base(tag)
	{
		this.value = value;
	}
	
    override public string GetText()
    {
    	return value.BooleanValue ? "true" : "false";
    }
	
    override public void SetText(string v)
    {
    	value.BooleanValue = v.Equals("true");
    }
}
}
