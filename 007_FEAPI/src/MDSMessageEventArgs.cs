using System;

namespace FEAPI
{
    /// <summary>
    /// MDSMessageEventArgs class is used in MDSCallBackListener to publish the event to consumer of EventArgs.MDSMessageEvent
    /// </summary>
    public class MDSMessageEventArgs : EventArgs
    {
       
        private string MDSMsg;

        public MDSMessageEventArgs(string msg)
        {
            MDSMsg = "MDSMessage: " + msg;
        }
        public string MDSMessage
        {
            get
            {
                return MDSMsg;
            }
        }
        
    }
}//END OF FEAPI NAMESPACE
