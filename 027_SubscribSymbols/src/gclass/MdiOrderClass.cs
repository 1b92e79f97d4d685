namespace SubscribSymbols.gclass
{
    /// <summary>
    /// Order threading settings of the session, handed to OMSWrapper.SetOrderThreads: the
    /// OrdThreading element of the settings file (Connection) and the bulk-order delay set by
    /// MdiTrading.SetThreads.
    /// </summary>
    public class MdiOrderClass
    {
        public MdiTrading frmMdi;
        public bool ordThread;
        public int ordThreadCount;

        public static int ThreadDelay
        {
            get { return MdiTrading.threadDelay; }
        }

        public MdiOrderClass(MdiTrading frmMdi)
        {
            this.frmMdi = frmMdi;
            this.ordThread = frmMdi.m_ConnSettingsReader.ordThread;
            this.ordThreadCount = frmMdi.m_ConnSettingsReader.ordThreadCount;
        }
    }
}
