/*
 * Declares the receiving side of one-touch orders as a base class whose every member is virtual
 * and throws an Exception here, so callers need a subclass that overrides each member they invoke.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using OMSMessagingAPI;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.Report.Request;
using OMSMessagingAPI.Messages.Report.Response;
using SubscribSymbols.gclass;

namespace OneTouch
{
    public class OTReceiver
    {
        public virtual OMSMessagingAPI.Messages.Report.Response.ReportResponse ReceiveOTOrder(OmsMessagesReguest omsMessage)
        {
            throw new Exception("The method is not implemented.");
        }
        public virtual int SendAcceptOTOrder(OrderInfo a_Trdinfo)
        {
            throw new Exception("The method is not implemented.");
        }

        public virtual int SendRejectOTOrder(OrderInfo a_Trdinfo)
        {
            throw new Exception("The method is not implemented.");
        }

        public virtual void CloseOTOrder()
        {
            throw new Exception("The method is not implemented.");
        }

        public virtual void ShowOTOrderMessage(String MsgTitle, String Msg, Color MsgColor)
        {
            throw new Exception("The method is not implemented.");
        }

        /// <summary>
        /// Takes a range of serial numbers, FromSlNo to ToSlNo, and returns an array of OMSDTO
        /// messages; the base version throws instead of returning.
        /// </summary>
        public virtual OMSMessagingAPI.Messages.OMSDTO[] getOMSOneTouchMessage(Int64 FromSlNo, Int64 ToSlNo)
        {
            throw new Exception("The method is not implemented.");
        }
    }




}
