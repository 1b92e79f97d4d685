/*
 * Editor row pairing a label with a line-style combo box, which starts at the style index held by
 * EditableLineStyle.
 */
using System.Windows.Forms;
using CA;


namespace Charts
{
	public class EditLineStyle : EditItem
	{
		private EditableLineStyle es;
		
		private LineStyleComboBox cmb;
		
		public EditLineStyle(EditableLineStyle es):base(es.Label,new LineStyleComboBox())
		{
			this.es=es;
			cmb=(LineStyleComboBox)control;
			cmb.Width=90;
			cmb.SelectedIndex=es.Style;
		}
		
		public int Style
		{
			get
			{
				return cmb.SelectedIndex;
			}
		}
		
		/// <summary>
		/// Writes back and returns true only when the chosen index differs, so callers can tell
		/// whether anything changed.
		/// </summary>
		public override bool ApplyChanges()
		{
			if (es.Style!=Style)
			{
				es.Style=Style;
				return true;
			}
			return false;
		}
	}
}
