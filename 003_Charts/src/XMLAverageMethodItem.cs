using System;

namespace Charts
{
/// <summary>
/// Stores an EditableAverageMethod's method as its integer text in XML and reads it back.
/// </summary>
public class XMLAverageMethodItem: XMLItem
	{
	private EditableAverageMethod value;

	public XMLAverageMethodItem(string tag, EditableAverageMethod value) : base(tag)
		{
		this.value = value;
		}

	public override string GetText()
		{
		return value.Method.ToString();
		}

	public override void SetText(string v)
		{
		// Int32.Parse throws on non-numeric, out-of-range or null text. Any integer is passed to
		// Method as is.
		value.Method = Int32.Parse(v);
		}
	}
}
