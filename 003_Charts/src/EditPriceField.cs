/*
 * Edits a price-field choice in a combo box whose item index is the field number. The choice is
 * written back to the EditablePriceField only when it differs.
 */
using System.Windows.Forms;

namespace Charts
{
public class EditPriceField: EditItem
	{
	private ComboBox fields;
	private EditablePriceField epf;

	public EditPriceField(EditablePriceField epf) : base(epf.Label,new ComboBox())
		{
		this.epf = epf;
		fields = (ComboBox) control;
		fields.Items.AddRange(Source.getNames());
		fields.SelectedIndex = epf.PriceField;
		fields.Width = 90;
		}

	public int Field { get { return fields.SelectedIndex; } }

	public override bool ApplyChanges()
		{
		// Returns true only for a real change, so reopening and closing with the same field
		// reports nothing to apply.
		if (epf.PriceField != Field)
			{
			epf.PriceField = Field;
			return true;
			}
		return false;
		}
	}
}
