/*
 * Defines a labeled editor row for a settings form. Attach adds a label and the item's control to
 * a parent. ApplyChanges writes the control's value back to the item it edits. The static
 * ApplyChanges runs this over a whole set of rows. EditString binds a TextBox to an
 * EditableString.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Charts
{
    public abstract class EditItem
    {
        protected string caption;
        protected Control control;

        public EditItem(string caption, Control control)
        {
            this.caption=caption;
            this.control=control;
        }

        /// <summary>
        /// The label starts at x and is span - x wide, and the control goes at x + span on the same
        /// row. The method always returns 24 whatever the control's height.
        /// </summary>
        public virtual int Attach(Control parent, int x, int y, int span)
        {
            Label lbl = new Label();
            lbl.Text = caption;
            lbl.TextAlign = ContentAlignment.MiddleLeft;
            lbl.Location = new Point(x, y);
            lbl.Width = span - x;
            parent.Controls.Add(lbl);
            control.Location = new Point(x + span, y);
            parent.Controls.Add(control);
            return 24;
        }

        public abstract bool ApplyChanges();

        /// <summary>
        /// Every item is applied, with no stop at the first change, and the result is true if at
        /// least one reported a change. An empty array gives false.
        /// </summary>
        public static bool ApplyChanges(EditItem[] items)
        {
            bool r=false;
            int n=items.Length;
            for (int i = 0; i < n;i++)
            {
                if (items[i].ApplyChanges()) r=true;
            }
            return r;
        }
    }

    public class EditString : EditItem
    {
        private TextBox text;
        private EditableString es;

        public EditString(EditableString es) : base(es.Label, new TextBox())
        {
            this.es = es;
            text = (TextBox)control;
            text.Width = 90;
            text.Text = es.StringValue;
        }

        public string Value
        {
            get
            {
                return text.Text;
            }
        }

        public override bool ApplyChanges()
        {
            // The string is written back only when the text differs from the stored value.
            if (!es.StringValue.Equals(text.Text))
            {
                es.StringValue = text.Text;
                return true;
            }
            return true;
        }
    }
}
