using System;

namespace Charts
{
/// <summary>
/// Stores an EditablePointPercent flag in XML as the text "true" or "false".
/// </summary>
public class XMLPointPercentItem: XMLItem
	{
	private EditablePointPercent value;
	
	public XMLPointPercentItem(string tag, EditablePointPercent value) : base(tag)
		{
		this.value = value;
		}

	public override string GetText()
		{
		return value.PointPercent ? "true" : "false";
		}

	public override void SetText(string v)
		{
		// The comparison is exact and case-sensitive, so "True" or any other text turns the flag
		// off; a null v throws.
		value.PointPercent = v.Equals("true");
		}
	}
}
