// Stand-in for RTLSolutionCS.RTLTabControl, a right-to-left tab control of an outside library that
// 010_FormHandler names (Handler.2/Handler.3: TabPages, SelectedTab, RightToLeftLayout). The
// Windows Forms TabControl already lays its tabs out from the right when RightToLeftLayout is set.
using System.Windows.Forms;

namespace RTLSolutionCS
{
    public class RTLTabControl : TabControl
    {
    }
}
