using System;
using SubscribSymbols.gclass;
using SubscribSymbols.MarketWatch;

namespace Flip_Alert
{
    /// <summary>
    /// Each virtual method here throws unless a subclass overrides it. The matching public
    /// non-virtual method forwards to it, so calls made through the base type reach the override.
    /// </summary>
    public class VirtlAlert
    {
     

        public virtual int SendAlertOrder(OrderInfo m_OrdInfo)
        {
            throw new System.Exception("The method is not implemented.");
        }

        /// <summary>
        /// Returns the override's result unchanged.
        /// </summary>
        public int SendNewAlertOrder(OrderInfo m_OrdInfo)
        {
            return SendAlertOrder(m_OrdInfo);

        }
        public virtual void ShowAlertMessage(MsgStruct Message)
        {
            throw new System.Exception("The method is not implemented.");
        }
        /// <summary>
        /// Without an override of ShowAlertMessage, this call throws.
        /// </summary>
        public void ShowNewAlertMessage(MsgStruct Message)
        {
            ShowAlertMessage(Message);
        }

        public virtual int ModifyAlertOrder(OrderInfo m_OrdInfo)
        {
            throw new System.Exception("The method is not implemented.");
        }

        /// <summary>
        /// Forwards to ModifyAlertOrder and returns its result.
        /// </summary>
        public int AlertModifyOrder(OrderInfo m_OrdInfo)
        {
            return ModifyAlertOrder(m_OrdInfo);
        }


    }
}
