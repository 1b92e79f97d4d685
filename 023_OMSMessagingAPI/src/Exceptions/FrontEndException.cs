/*
 * Defines an exception that carries an integer error code and error category next to the usual
 * message, and a subclass for message-mapping failures. The subclass reuses the same fields and
 * accessors. Code and category read 0 when a constructor does not set them.
 */
using System;

namespace OMSMessagingAPI.Exceptions
{
    public class FrontEndException : Exception
    {
        private int errorCode;
        private int errorCategory;

        public FrontEndException():base()
        {
        
        }
        public FrontEndException(String msg) : base(msg) { }

        public FrontEndException(int errorCode, String msg)
            : base(msg)
        {
            setErrorCode(errorCode);
        }
        /// <summary>
        /// With no msg argument, the base Exception constructor runs implicitly, so Message holds
        /// the runtime's default text and only the code says what went wrong.
        /// </summary>
        public FrontEndException(int errorCode)
        {
            setErrorCode(errorCode);
        }

        public FrontEndException(int errorCode, int errorCategory)
        {
            setErrorCode(errorCode);
            setErrorCategory(errorCategory);
        }

        public FrontEndException(int errorCode, int errorCategory, String msg)
            : base(msg)
        {
            setErrorCode(errorCode);
            setErrorCategory(errorCategory);
        }

        public int getErrorCode()
        {
            return errorCode;
        }

        public void setErrorCode(int errorCode)
        {
            this.errorCode = errorCode;
        }

         

        public int getErrorCategory()
        {
            return errorCategory;
        }

        public void setErrorCategory(int errorCategory)
        {
            this.errorCategory = errorCategory;
        }
    }
    public class OMSDTOJMSMessageMapperException : FrontEndException
    {
        public OMSDTOJMSMessageMapperException():base()
        {

        }
        public OMSDTOJMSMessageMapperException(String msg) : base(msg) { }
        /// <summary>
        /// Each subclass constructor stores its values through the inherited setters, so
        /// getErrorCode and getErrorCategory behave the same on both types.
        /// </summary>
        public OMSDTOJMSMessageMapperException(int errorCode) { setErrorCode(errorCode); }
        public OMSDTOJMSMessageMapperException(int errorCode, String msg) : base(msg) { setErrorCode(errorCode); }
        public OMSDTOJMSMessageMapperException(int errorCode, int errorCategory, String msg) : base(msg) { setErrorCode(errorCode); setErrorCategory(errorCategory); }
    }
}
