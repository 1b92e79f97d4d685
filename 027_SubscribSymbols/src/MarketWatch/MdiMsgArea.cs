namespace SubscribSymbols.MarketWatch
{
    /// <summary>
    /// Message area of the trading session. Exchange and alert messages that GeneralMsg receives
    /// are passed, under their title, to the host's message area through the listener that
    /// MdiTrading holds.
    /// </summary>
    public class MdiMsgArea
    {
        private SubscribSymbols.gclass.MdiTrading m_frmMdi;

        public MdiMsgArea(SubscribSymbols.gclass.MdiTrading frmMdi)
        {
            m_frmMdi = frmMdi;
        }

        public void UpdateWatch(string msgTitle, MsgStruct Message)
        {
            Message.MsgTitle = msgTitle;
            if (m_frmMdi.updateMessageListener != null)
            {
                m_frmMdi.updateMessageListener.UpdateMessageArea(Message);
            }
        }
    }
}
