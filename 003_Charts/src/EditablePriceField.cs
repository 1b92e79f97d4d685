/*
 * Holds a label and an integer price field, both changeable after construction, and builds on
 * request an editor object or an XML item with a caller-given tag, each handed this same instance.
 */
using System.Windows.Forms;
namespace Charts
{
	public class EditablePriceField : Editable
	{
		private string label;
		private int pvalue;
          
        public EditablePriceField( string label , int val ) 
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
		public int PriceField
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
                // Each read of this property constructs a fresh editor rather than reusing one.
                return new EditPriceField( this );
            }
        }
		public XMLItem XMLItem( string tag )
		{
			// The tag is passed on unchanged, and no check is made on it.
			return new XMLPriceFieldItem( tag , this );
		}
		#endregion
    }
}
