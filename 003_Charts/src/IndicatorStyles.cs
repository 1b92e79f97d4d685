/*
 * Contract for a style giving pen, brush and editable settings.
 */
using System.Drawing;

namespace Charts {
    public interface IndicatorStyles {
        Pen Pen { get; }
        Brush Brush { get; }
        EditItem[] EditItems { get; }
        bool ApplyChanges(EditItem[] items);
    }
}
