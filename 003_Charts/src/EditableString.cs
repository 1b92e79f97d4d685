/*
 * Holds a labelled string value and hands out editor and XML wrappers around it; both EditItem and
 * XMLItem pass this same object, so they all work with the current label and value.
 */
using System;

namespace Charts
{
    using System;

	public class EditableString : Editable
	{
		private System.String label;

		private System.String pvalue;

		public EditableString(System.String label, System.String val)
		{
			this.label = label;
			pvalue = val;
			return;
		}

		public System.String Label
		{
			get
			{
				return label;
			}
			
			set
			{
				label = value;
				return;
			}
			
		}

		public System.String StringValue
		{
			get
			{
				return pvalue;
			}
			
			set
			{
				pvalue = value;
				return;
			}
			
		}

		public EditItem EditItem
		{
			get
			{
			    // Each read builds a new EditString bound to this object rather than reusing a
			    // cached one.
			    return new EditString(this);
			}
			
		}

		public XMLItem XMLItem(System.String tag)
		{
			return new XMLStringItem(tag, this);
		}
	}
}
