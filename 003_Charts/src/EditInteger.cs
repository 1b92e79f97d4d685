/*
 * Edits an integer through a NumericUpDown bounded by the object's Minimum and Maximum and
 * stepping by one; ApplyChanges copies a differing value back and reports true.
 */
using System.Windows.Forms;

namespace Charts
{
   public class EditInteger : EditItem
   {
      private EditableInteger ei;
      private NumericUpDown updown;

      public EditInteger(EditableInteger ei) : base(ei.Label, new NumericUpDown())
      {
         this.ei = ei;
         updown = (NumericUpDown) control;
         updown.TextAlign = HorizontalAlignment.Right;
         updown.UpDownAlign = LeftRightAlignment.Right;
         updown.Width = 90;
         updown.Minimum = (decimal)ei.Minimum;
         updown.Maximum = (decimal)ei.Maximum;
         // Value is assigned after the bounds, and NumericUpDown throws
         // ArgumentOutOfRangeException if IntegerValue lies outside them.
         updown.Value = (decimal)ei.IntegerValue;
         updown.Increment = new decimal(1);
      }
      public int Value { get { return (int)updown.Value; } }

      public override bool ApplyChanges()
      {
         if (ei.IntegerValue != this.Value)
         {
            ei.IntegerValue = this.Value;
            return true;
         }
         else return false;
      }
   }
}
