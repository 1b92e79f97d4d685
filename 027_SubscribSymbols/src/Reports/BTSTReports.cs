using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using OMSMessagingAPI;
using SubscribSymbols.gclass;

namespace SubscribSymbols.Reports
{
    /// <summary>
    /// BTST history of one position: asked of the OMS as a general report (GET_BTST_HISTORY) for
    /// the ordering user, exchange and scrip of the row, and shown in a grid.
    /// </summary>
    public class BTSTReports : Form
    {
        private DataGridView dgvBTST = new DataGridView();

        public BTSTReports()
        {
            this.Text = "BTST History";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ClientSize = new Size(640, 300);
            dgvBTST.Dock = DockStyle.Fill;
            dgvBTST.ReadOnly = true;
            dgvBTST.AllowUserToAddRows = false;
            this.Controls.Add(dgvBTST);
        }

        /// <summary>
        /// Returns the OMS error code: 0 when the history was received and put in the grid.
        /// </summary>
        public int GetBTSTReports(OrderInfo objOrder)
        {
            var lobjReq = OMSMessagingAPI.Messages.OMSDTOFactory.getInstance().getGeneralMessageRequest();
            lobjReq.getDTOHeader().setSessionKey(MdiTrading.OmsSesssionKey);
            lobjReq.getDTOHeader().setLoginID(MdiTrading.loginID);
            lobjReq.setMethodName((int)OMSMessagingAPI.Messages.FieldType.MethodNamesValues.GET_BTST_HISTORY);
            lobjReq.setInitRequest(true);
            lobjReq.setEnteringUserCode(MdiTrading.loginID);
            lobjReq.setOrderingUserCode(objOrder.SetGetOrdering_User_id);
            lobjReq.setMisc1(objOrder.SetGetExchange);
            lobjReq.setMisc2(objOrder.SetGetScripCode);
            var lobjResponse = (OMSMessagingAPI.Messages.Report.Response.ReportResponse)MdiTrading.ltOMSService.GeneralReport(lobjReq, new OMSTopic(MdiTrading.OMSNO));
            if (lobjResponse.getErrorCode() == 0 && lobjResponse.getDataset() != null && lobjResponse.getDataset().Tables.Count > 0)
            {
                dgvBTST.DataSource = lobjResponse.getDataset().Tables[0];
            }
            return lobjResponse.getErrorCode();
        }
    }
}
