/*
 * Defines a FrontEndException subtype whose constructors pass an optional message to the base
 * constructor, then record an error code and, in one overload, an error category through inherited
 * setters.
 */
using System;

namespace OMSMessagingAPI.Exceptions
{

    public class JMSMessageOMSDTOMapperException : FrontEndException
    {
        public JMSMessageOMSDTOMapperException()
        {
        }

        public JMSMessageOMSDTOMapperException(string msg) : base(msg)
        {
        }

        public JMSMessageOMSDTOMapperException(int errorCode)
        {
           this.setErrorCode(errorCode);
        }

        public JMSMessageOMSDTOMapperException(int errorCode, String msg) : base(msg)
        {
            this.setErrorCode(errorCode);
        }

        public JMSMessageOMSDTOMapperException(int errorCode, int errorCategory, String msg) : base(msg)
        {
            // The category is set before the code, and both are set after the base constructor has
            // run.
            this.setErrorCategory(errorCategory);
            this.setErrorCode(errorCode);
        }

      
    }
}
