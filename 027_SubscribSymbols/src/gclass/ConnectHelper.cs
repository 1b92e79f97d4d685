/*
 * Drives the market data connection for the trading form. InitMDS_API builds a session through
 * ConnectAndSubscribe when none exists yet, and OpenMDSConnection then connects the session
 * registered in MdsRequests, trying up to three times. Each attempt and its outcome is logged and
 * pushed to the main form's message area through its update listener. OpenMDSConnection takes an
 * object argument and ends by aborting its own thread, so it fits a worker-thread entry point.
 */
using System;
using System.Text;

using System.Windows.Forms;
using System.Threading;

using FEAPI;
using SubscribSymbols;

namespace SubscribSymbols.gclass
{
    public class ConnectHelper
    {
        /// <summary>
        /// Form whose updateMessageListener receives every progress and result message; set once by
        /// the constructor.
        /// </summary>
        private MdiTrading m_frmMdi;

        /// <summary>
        /// initSession registers the created session with MdsRequests, and both methods here read
        /// the session back from there.
        /// </summary>
        public ConnectAndSubscribe MDSConnections = new ConnectAndSubscribe();
        public ConnectHelper(MdiTrading m_Trading)
        {
            m_frmMdi = m_Trading;

        }
        public void InitMDS_API()
        {
            // Guard against building a second session: once any session is registered, the call
            // does nothing.
            if (MdsRequests.GetSession() == null)
            {
                string prot = "";
                string strRvParam = "";
                int port = 0;
                int udp = 0;
                int remPort = 0;
                int timeout = 0;

                if (timeout == -1)
                {
                    MessageBox.Show(MdiTrading.resources.GetString("message48"), MdiTrading.resources.GetString("message49") , MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MdiTrading.msgOptions);
                }

                // initSession logs any exception instead of rethrowing it, so a failed setup
                // leaves no registered session behind.
                MDSConnections.initSession(strRvParam,port,udp, remPort, prot);

            }
        }
        /// <summary>
        /// The argument is ignored. This relies on InitMDS_API having already registered a session
        /// in MdsRequests.
        /// </summary>
        public void OpenMDSConnection(Object obj)
        {
           
            MdiTrading.pLogger.WriteLine(LogType.Info, " Attempting Connection...");


            FEAPI.Common.MDSMsg serverResponse;
            string msg = "";

            //Retry the connection for 3 times before giving success or error message to user.
            for (int i = 1; i <= 3; i++)
            {
                // The text is rebuilt from resource strings on each pass, so attempt 2 reads
                // conn_MarketDSConn, conn_Attempt, "2", conn_Number joined together.
                msg = MdiTrading.resources.GetString("conn_MarketDSConn");
                msg = msg + MdiTrading.resources.GetString("conn_Attempt") + i.ToString() + MdiTrading.resources.GetString("conn_Number");
                MdiTrading.pLogger.WriteLine(LogType.Info, msg);
                // One message per attempt: it is sent once announcing the attempt, then sent again
                // with its text changed to report the outcome.
                MarketWatch.MsgStruct msgStruct = new MarketWatch.MsgStruct();
                msgStruct.Time = DateTime.Now.ToString("HH:mm:ss tt");
                msgStruct.Msg = msg;
                msgStruct.MsgTitle = "MDS";
                msgStruct.MsgColor = System.Drawing.Color.Black;
                m_frmMdi.updateMessageListener.UpdateMessageArea(msgStruct);

                // Blocks until the server answers or the session gives up, so the loop runs at the
                // pace of the connection attempts.
                serverResponse = MdsRequests.GetSession().Connect();


                // The first element of the ERROR_CD field, cast to int, decides the branch;
                // success stops the loop at once.
                if ((int)serverResponse.getField("ERROR_CD").GetFirstElement() == ErrorCodes.MDS_LOGIN_SUCCESS)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Info, "Connection Established.... ");
                    MdiTrading.pLogger.WriteLine(LogType.Info, "Connected ...Session Key is : " + MdsRequests.GetSession().getSessionId());
                    msgStruct.Msg = "conn_Ready";
                    m_frmMdi.updateMessageListener.UpdateMessageArea(msgStruct);
                    break;
                }
                else if ((int)serverResponse.getField("ERROR_CD").GetFirstElement() == ErrorCodes.MDS_UNSUCCESSFUL_COMPLETION)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Info, "MDS_UNSUCCESSFUL_COMPLETION.... ");
                    msgStruct.Msg = msg + MdiTrading.resources.GetString("conn_MDSFailed");
                    m_frmMdi.updateMessageListener.UpdateMessageArea(msgStruct);
                    // Each retryable failure waits 4 seconds, including after the third attempt,
                    // so sleeping alone can add up to 12 seconds.
                    System.Threading.Thread.Sleep(4000);
                    continue;
                }
                else if ((int)serverResponse.getField("ERROR_CD").GetFirstElement() == ErrorCodes.MDS_OPERATION_FAILED)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Info, "MDS_OPERATION_FAILED.... ");
                    msgStruct.Msg = msg + MdiTrading.resources.GetString("conn_MDSFailed");
                    m_frmMdi.updateMessageListener.UpdateMessageArea(msgStruct);
                     System.Threading.Thread.Sleep(4000);
                    continue;
                }
                else if ((int)serverResponse.getField("ERROR_CD").GetFirstElement() == ErrorCodes.CONNECTION_ERROR)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Info, "CONNECTION_ERROR.... ");
                    msgStruct.Msg = msg + MdiTrading.resources.GetString("conn_MDSFailed");
                    m_frmMdi.updateMessageListener.UpdateMessageArea(msgStruct);
                    System.Threading.Thread.Sleep(4000);
                    continue;
                }
                else if ((int)serverResponse.getField("ERROR_CD").GetFirstElement() == ErrorCodes.UNKNOWN_ERROR)
                {
                    MdiTrading.pLogger.WriteLine(LogType.Info, "UNKNOWN_ERROR.... ");
                    msgStruct.Msg = msg + MdiTrading.resources.GetString("conn_MDSFailed");
                    m_frmMdi.updateMessageListener.UpdateMessageArea(msgStruct);
                    System.Threading.Thread.Sleep(4000);
                    continue;
                }
                else if ((int)serverResponse.getField("ERROR_CD").GetFirstElement() == ErrorCodes.MDS_VERSION_MISMATCH)
                {

                    // A version mismatch ends the loop with no further attempts.
                    msgStruct.Msg = msg + MdiTrading.resources.GetString("MDS_VERSION_MISMATCH");
                    m_frmMdi.updateMessageListener.UpdateMessageArea(msgStruct);
                    MdiTrading.pLogger.WriteLine(LogType.Error, "Failed to Login.... ");
                    break;

                }
                else
                {
                    // Any other code also ends the loop and shows the raw code number.
                    msgStruct.Msg = "MDS Login Failed Error code : " + serverResponse.getField("ERROR_CD").GetFirstElement().ToString();
                    m_frmMdi.updateMessageListener.UpdateMessageArea(msgStruct);
                    break;
                }
            }
            // Runs after every outcome and ends the thread that called this method.
            Thread.CurrentThread.Abort();
        }
    }
}
