/*
 * Converts a line weight's Weight to and from XML text; SetText uses int.Parse, which throws on
 * non-numeric text.
 */
namespace Charts
{
   public class XMLLineWeightItem : XMLItem
   {
      private EditableLineWeight value;

      public XMLLineWeightItem(string tag, EditableLineWeight value) : base(tag)
      {
         this.value = value;
      }

      public override string GetText() { return value.Weight.ToString(); }
      public override void SetText(string v) { value.Weight = int.Parse(v); }
   }
}
