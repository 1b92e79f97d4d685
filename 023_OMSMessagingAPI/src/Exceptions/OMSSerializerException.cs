/*
 * Signals a failure in the serializer layer; it derives from FrontEndException so
 * MessageTransformerHelper can catch it on its own in both encode and decode, and the constructors
 * that take text pass that message to the base constructor.
 */
using System;

namespace OMSMessagingAPI.Exceptions
{
    public class OMSSerializerException : FrontEndException
    {
        #region Constructors

        public OMSSerializerException()
            : base()
        { }
        public OMSSerializerException(String msg)
            : base(msg)
        { }
        public OMSSerializerException(int errorCode)
            : base()
        { }
        public OMSSerializerException(int errorCode, String msg)
            : base(msg)
        { }
        public OMSSerializerException(int errorCode, int errorCategory)
        {
            super(errorCode, errorCategory);
        }

        private void super(int errorCode, int errorCategory)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public OMSSerializerException(int errorCode, int errorCategory, String msg)
            : base(msg)
        { }
        #endregion
    }
}
