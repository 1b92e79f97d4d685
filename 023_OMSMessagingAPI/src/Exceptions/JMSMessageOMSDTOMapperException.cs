using System;

namespace OMSMessagingAPI.Exceptions
{

    public class JMSMessageOMSDTOMapperException : FrontEndException
    {
        public JMSMessageOMSDTOMapperException()
        {
        }

        public JMSMessageOMSDTOMapperException(string msg)
        {
        }

        public JMSMessageOMSDTOMapperException(int errorCode)
        {
           this.setErrorCode(errorCode);
        }

        public JMSMessageOMSDTOMapperException(int errorCode, String msg)
        {
            this.setErrorCode(errorCode);
        }

        public JMSMessageOMSDTOMapperException(int errorCode, int errorCategory, String msg)
        {
            this.setErrorCategory(errorCategory);
            this.setErrorCode(errorCode);
        }

      
    }
}
