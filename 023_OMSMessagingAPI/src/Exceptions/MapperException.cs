using System;

namespace OMSMessagingAPI.Exceptions
{
    /// <summary>
    /// Raised for DTO/message mapping failures; its setters set the base class's code and category
    /// too, so a catch as FrontEndException reads the same values.
    /// </summary>
    public class MapperException : FrontEndException
    {
        private int errorCode;
        private int errorCategory;

        public MapperException() :base() { }

        public MapperException(String msg)
            : base(msg)
        {}

        /// <summary>
        /// The category stays 0 when only a code is given.
        /// </summary>
        public MapperException(String msg, int errorCode)
            : base(msg)
        {
            setErrorCode(errorCode);
        }

        public MapperException(String msg, int errorCode, int errorCategory)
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
            base.setErrorCode(errorCode);
        }

        public int getErrorCategory()
        {
            return errorCategory;
        }

        public void setErrorCategory(int errorCategory)
        {
            this.errorCategory = errorCategory;
            base.setErrorCategory(errorCategory);
        }


    }
}
