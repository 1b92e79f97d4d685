/*
 * Stores a label and an integer line weight, and wraps itself in a new editor or XML item on each
 * request.
 */
using System.Windows.Forms;

namespace Charts {
	public class EditableLineWeight : Editable {
		private string label;
		private int pvalue;

		public EditableLineWeight(string label, int val) {
			this.label = label;
			pvalue = val;
		}

		public string Label { set { label=value;} get { return label;} }
		public int Weight { set { pvalue=value;} get { return pvalue;} }
		/// <summary>
		/// Each read constructs a new EditLineWeight around this object rather than reusing one.
		/// </summary>
		public EditItem EditItem { get { return new EditLineWeight(this);} }
		public XMLItem XMLItem(string tag) { return new XMLLineWeightItem(tag,this); }
	}
}
