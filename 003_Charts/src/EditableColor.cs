/*
 * Holds a label and a color, both changeable after construction, and builds on request an editor
 * object or an XML item with a caller-given tag, each handed this same instance.
 */
using System.Drawing;
namespace Charts
{
	public class EditableColor : Editable
	{
		private string label;
		private Color pvalue;
          
        public EditableColor( string label , Color val ) 
		{
			this.label = label;
			pvalue = val;
        }
        #region Properties
        public string Label
        {
            get
            {
                return label;
            }
            set
            {
                label = value;
            }
        }
        public Color ColorValue
        {
            get
            {
                return pvalue;
            }
            set
            {
                pvalue = value;
            }
        }
        public EditItem EditItem
        {
            get
            { 
                // A new editor is constructed on every read of this property, so two reads return
                // two distinct objects.
                return new EditColor( this );
            }
        }
        public XMLItem XMLItem( string tag )
        {
            // The tag is passed on exactly as given, with no check for null or empty.
            return new XMLColorItem( tag , this );
        }
		#endregion
    }
}
