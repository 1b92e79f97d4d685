/*
 * Holds a label and an integer average-method value, and supplies an editor item and an XML item,
 * each built around this same instance.
 */
namespace Charts {
	public class EditableAverageMethod : Editable {
		private string label;
		private int pvalue;

		public EditableAverageMethod(string label, int val) {
			this.label = label;
			pvalue = val;
		}

		public string Label { get { return label; } set { label = value; } }
		public int Method { get { return pvalue; } set { pvalue = value; } }

		/// <summary>
		/// Each read of this property builds a new editor object, and none is cached.
		/// </summary>
		public EditItem EditItem { get { return new EditAverageMethod(this); } }
		public XMLItem XMLItem(string tag) { return new XMLAverageMethodItem(tag, this); }
	};
};
