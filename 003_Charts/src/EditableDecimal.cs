/*
 * Stores a label and a decimal value that can both be changed. Its Editable members wrap this
 * object in a new EditDecimal or XMLDecimalItem each time they are read or called.
 */
using System;

namespace Charts {
	public class EditableDecimal: Editable
	{
		// Data
		String label;
		decimal pvalue;

		// Creator
		public EditableDecimal(String label, decimal val) {
			this.label = label;
			pvalue = val;
		}

		// Properties
		public String Label {
			get { return label; }
			set { label = value; }
		}
		/// <summary>
		/// The setter does no checks, so any decimal is stored as given, including zero and
		/// negative values.
		/// </summary>
		public decimal DecimalValue {
			get { return pvalue; }
			set { pvalue = value; }
		}

		// Interface
		#region Editable implementation
		public EditItem EditItem { get { return new EditDecimal(this); } }
		public XMLItem XMLItem(string tag) { return new XMLDecimalItem(tag,this); }
		#endregion Editable implementation
	}
}
