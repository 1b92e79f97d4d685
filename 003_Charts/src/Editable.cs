/*
 * Contract for a setting with a label, dialog item and XML output.
 */
namespace Charts {
    interface Editable {
        string Label { get; set; }
        EditItem EditItem { get; }
        XMLItem XMLItem(string tag);
    }
}
