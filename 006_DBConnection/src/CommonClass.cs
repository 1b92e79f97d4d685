/*
 * Opens the shared database connection, which does nothing if it is already up, then creates the
 * report and control-view objects exposed through its fields.
 */
using System.Windows.Forms;

namespace DBConnection
{
    public class CommonClass
    {
        public Class.SurvPrevReports prevRpt;
        public DBConnection.BLCommon.CtrlView PrevCtlView;
        public CommonClass()
        {
            DBConnection.Class.gModule.Connect();
            prevRpt = new Class.SurvPrevReports();
            PrevCtlView = new DBConnection.BLCommon.CtrlView();
        }
    }
    

}
