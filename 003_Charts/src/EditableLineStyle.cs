/*
 * Holds a label and an integer line-style value, and supplies an editor item and an XML item, each
 * built around this same instance.
 */
namespace Charts {
	public class EditableLineStyle : Editable {
		private string label;
		private int pvalue;

		public EditableLineStyle(string label, int val) {
			this.label = label;
			pvalue = val;
		}

		public string Label { get { return label; } set { label = value; } }
		public int Style { get { return pvalue; } set { pvalue = value; } }

		/// <summary>
		/// Every get returns a fresh editor wrapping this object.
		/// </summary>
		public EditItem EditItem { get { return new EditLineStyle(this); } }
		public XMLItem XMLItem(string tag) { return new XMLLineStyleItem(tag, this); }
	};
};
