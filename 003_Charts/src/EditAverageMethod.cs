/*
 * Shows moving-average method names in a combo box that starts at the edited object's method
 * index; ApplyChanges writes back a changed selection and returns true only when it differed.
 */
using System.Windows.Forms;

namespace Charts
{
   public class EditAverageMethod : EditItem
   {
      private EditableAverageMethod em;
      private ComboBox methods;

      public EditAverageMethod(EditableAverageMethod em) : base(em.Label, new ComboBox())
      {
         this.em = em;
         methods = (ComboBox) control;
         methods.Items.AddRange(MA.getMethods());
         methods.SelectedIndex = em.Method;
         methods.Width = 90;
      }

      public int Method { get { return methods.SelectedIndex; } }

      public override bool ApplyChanges()
      {
         if (em.Method != this.Method)
         {
            em.Method = Method;
            return true;
         }
         else return false;
      }
   }
}
