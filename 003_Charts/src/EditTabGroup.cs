/*
 * Holds a caption and the edit items listed under it, both fixed at construction.
 */
namespace Charts
{
   public class EditTabGroup
   {
      private string caption;
      private EditItem[] items;

      public EditTabGroup(string caption, EditItem[] items)
      {
         this.caption = caption;
         this.items = items;
      }

      public string Caption { get { return caption; } }
      public EditItem[] Items { get { return items; } }
   }
}
