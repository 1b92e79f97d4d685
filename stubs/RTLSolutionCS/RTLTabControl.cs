// Stand-in for RTLSolutionCS.RTLTabControl, a right-to-left tab control of an outside library that
// 010_FormHandler names (Handler.RightToLeftAndGrid.vb/Handler.LayoutAndAccessRights.vb: TabPages, SelectedTab, RightToLeftLayout). The
// Windows Forms TabControl already lays its tabs out from the right when RightToLeftLayout is set.
using System.Windows.Forms;

namespace RTLSolutionCS
{
    public class RTLTabControl : TabControl
    {
    }
}
