/*
 * Holds the fields of a request to cancel an existing order and checks the two fields this class
 * requires before the request goes further. The constructor stamps a fresh OMSDTOHeader with the
 * local creation time and the cancel-order message type. A caller then fills only the body fields
 * through the setters and calls validate. Every getter returns the stored value unchanged, and
 * fields never set keep their defaults: null for strings and 0 for numbers. validate throws a
 * FrontEndException at the first missing field and returns quietly when both are present.
 */
using System;
using OMSMessagingAPI.Messages.Order.response;
using OMSMessagingAPI.Messages;

using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Messages.Order.request
{
    /// <summary>
    /// Only the body fields live here; the header is held by the OMSDTO base and reached through
    /// setDTOHeader and getDTOHeader.
    /// </summary>
    public class CancelOrderDTO: OMSDTO
    {
        private int terminalID;
        private string orderID;
        private string custodianID;
        private string externalTransID;
        /// <summary>
        /// validate treats 0, the default, as not found, so a cancel must carry a non-zero
        /// transaction number.
        /// </summary>
        private long transID;
        private string tifCD;
        /// <summary>
        /// Kept as text here, while NewOrderDTO keeps its TIF date as a nullable DateTime, so
        /// copying a value from one to the other needs a conversion.
        /// </summary>
        private string tifDate;
        private string orderingUserCode;
        private string enteringUserCode;
        private string venueCode;
        private int mktPhaseCD;
        private int channel;
        private int orderType;
        /// <summary>
        /// The second and third client's id, name, Pan and Kyc are stored as plain strings, and
        /// validate checks none of them.
        /// </summary>
        private string clientid2;
        private string clientid3;
        private string client2Name;
        private string client3Name;
        private string client2Pan;
        private string client3Pan;
        private string client2Kyc;
        private string client3Kyc;
        private int clientReqMode;
        private int productType;
        private string subLmUniqueID;

        /// <summary>
        /// The creation time is read from DateTime.Now, the local clock, when the object is built
        /// and not when it is sent, so a DTO built early and sent later carries the earlier time.
        /// </summary>
        public CancelOrderDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            header.setCreationTime(DateTime.Now);
            header.setMessageType(MessageTypes.getMessageType(MessageType.CANCEL_ORDER_REQUEST));
            this.setDTOHeader(header);
        }

        public int getProductType()
        {
            return productType;
        }

        public void setProductType(int productType)
        {
            this.productType = productType;
        }
        public string getSubLmUniqueID()
        {
            return this.subLmUniqueID;
        }

        public void setSubLmUniqueID(string subLmUniqueID)
        {
            this.subLmUniqueID = subLmUniqueID;
        }
        public int getTerminalID()
        {
            return this.terminalID;
        }

        public void setTerminalID(int terminalID)
        {
            this.terminalID = terminalID;
        }

        public string getOrderID()
        {
            return this.orderID;
        }

        public void setOrderID(string orderID)
        {
            this.orderID = orderID;
        }

        public long getTransID()
        {
            return this.transID;
        }

        public void setTransID(long transID)
        {
            this.transID = transID;
        }

        public int getChannel()
        {
            return this.channel;
        }

        public void setChannel(int channel)
        {
            this.channel = channel;
        }

        public string getOrderingUserCode()
        {
            return this.orderingUserCode;
        }

        public void setOrderingUserCode(string orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }

        public string getEnteringUserCode()
        {
            return this.enteringUserCode;
        }

        public void setEnteringUserCode(string enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        public string getVenueCode()
        {
            return this.venueCode;
        }

        public void setVenueCode(string venueCode)
        {
            this.venueCode = venueCode;
        }

        public int getMktPhaseCD()
        {
            return this.mktPhaseCD;
        }

        public void setMktPhaseCD(int mktPhaseCD)
        {
            this.mktPhaseCD = mktPhaseCD;
        }

        public string getTifCD()
        {
            return this.tifCD;
        }

        public void setTifCD(string tifCD)
        {
            this.tifCD = tifCD;
        }

        public string getTifDate()
        {
            return this.tifDate;
        }

        public void setTifDate(string tifDate)
        {
            this.tifDate = tifDate;
        }

        public string getCustodianID()
        {
            return this.custodianID;
        }

        public void setCustodianID(string custodianID)
        {
            this.custodianID = custodianID;
        }

        public string getExternalTransID()
        {
            return this.externalTransID;
        }

        public void setExternalTransID(string externalTransID)
        {
            this.externalTransID = externalTransID;
        }

        public int getOrderType()
        {
            return this.orderType;
        }

        public void setOrderType(int orderType)
        {
            this.orderType = orderType;
        }

        public void setClientid2(string clientid2)
        {
            this.clientid2 = clientid2;
        }

        public string getClientid2()
        {
            return this.clientid2;
        }

        public void setClientid3(string clientid3)
        {
            this.clientid3 = clientid3;
        }

        public string getClientid3()
        {
            return this.clientid3;
        }

        public void setClient2Name(string client2Name)
        {
            this.client2Name = client2Name;
        }

        public string getClient2Name()
        {
            return this.client2Name;
        }

        public void setClient3Name(string client2Name)
        {
            this.client3Name = client2Name;
        }

        public string getClient3Name()
        {
            return this.client3Name;
        }

        public void setClient2Pan(string client2Pan)
        {
            this.client2Pan = client2Pan;
        }

        public string getClient2Pan()
        {
            return this.client2Pan;
        }

        public void setClient3Pan(string client3Pan)
        {
            this.client3Pan = client3Pan;
        }

        public string getClient3Pan()
        {
            return this.client3Pan;
        }

        public void setClient2Kyc(string client2Kyc)
        {
            this.client2Kyc = client2Kyc;
        }

        public string getClient2Kyc()
        {
            return this.client2Kyc;
        }

        public void setClient3Kyc(string client3Kyc)
        {
            this.client3Kyc = client3Kyc;
        }

        public string getClient3Kyc()
        {
            return this.client3Kyc;
        }
        public int getClientReqMode()
        {
            return this.clientReqMode;
        }

        public void setClientReqMode(int ClientReqMode)
        {
            this.clientReqMode = ClientReqMode;
        }
        /// <summary>
        /// Declared with new, so it hides the base validate instead of overriding it. Code that
        /// holds this object through an OMSDTO reference and calls validate runs the base method,
        /// not these checks.
        /// </summary>
        public new void validate()
        {
            // Only null is rejected; an empty string passes.
            if (this.getEnteringUserCode() == null)
            {
                // Both failures here use the general front-end error category, not the validation
                // category that NewOrderDTO uses for its body checks.
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }

            // This compares against the numeric default, so a transID that was never set, or was
            // set to 0 explicitly, is rejected. Negative values pass.
            if (this.getTransID() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.TRANS_ID_NOT_FOUND),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }
        }
    }
}
