namespace Flip_Alert
{
    /// <summary>
    /// The constructor stores its argument in a static field, so every Messaging instance shares
    /// the object from the last construction.
    /// </summary>
    public class Messaging
    {
        public static VirtlAlert m_Virtualobj;
        public Messaging(VirtlAlert VirObj)
        {
            m_Virtualobj = VirObj;
        }
    }
}
