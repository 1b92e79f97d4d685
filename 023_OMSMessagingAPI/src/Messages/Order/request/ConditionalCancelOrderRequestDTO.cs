/*
 * Carries the fields of a conditional cancel order request as a mutable bean built on OMSDTO. The
 * constructor gives each instance a new header carrying the creation time and the
 * CONDITIONAL_CANCEL_ORDER_REQUEST message type. Callers then fill fields through the setters and
 * can call validate to reject an incomplete request. The constructor sets no login ID on the
 * header, so the login ID that validate checks first has to be supplied through the header after
 * construction.
 */
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.FieldType;
using System;

namespace OMSMessagingAPI.Messages.Order.Request
{
    public class ConditionalCancelOrderRequestDTO : OMSDTO
    {
        /// <summary>
        /// String fields start as null and int fields as 0 until a setter runs. Among them validate
        /// looks only at enteringUserCode and channel, so orderID, orderingUserCode and the rest
        /// may still be null or 0 when validate passes.
        /// </summary>
        private string orderID;
        private int buySell;
        private string orderingUserCode;
        private string enteringUserCode;
        private int orderConditions;
        private int instrumentConditions;
        private string underLyingSecurityCode;
        private String venueCode;
        private String remarks;
        private int mktPhaseCD;
        private int channel;
        private string custodianID;
        private string venueScripCode;
        private int orderType;
        private int orderSource;
        private string proClient;


        /// <summary>
        /// DateTime.Now is local time taken at construction, so the header records when the object
        /// was built, not when it was validated or sent.
        /// </summary>
        public ConditionalCancelOrderRequestDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            header.setCreationTime(DateTime.Now);
            header.setMessageType(MessageTypes.getMessageType(MessageType.CONDITIONAL_CANCEL_ORDER_REQUEST));
            setDTOHeader(header);
        }
        /// <summary>
        /// The accessors below store and return values exactly as given, with no checks, trimming
        /// or conversion. Null strings are kept as null.
        /// </summary>
        public String getEnteringUserCode()
        {
            return enteringUserCode;
        }

        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        public int getOrderConditions()
        {
            return orderConditions;
        }

        public void setOrderConditions(int orderConditions)
        {
            this.orderConditions = orderConditions;
        }

        public String getOrderID()
        {
            return orderID;
        }

        public void setOrderID(String orderID)
        {
            this.orderID = orderID;
        }

        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }

        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }
        public String getRemarks()
        {
            return remarks;
        }

        public void setRemarks(String remarks)
        {
            this.remarks = remarks;
        }
        public int getInstrumentConditions()
        {
            return instrumentConditions;
        }

        public void setInstrumentConditions(int instrumentConditions)
        {
            this.instrumentConditions = instrumentConditions;
        }

        public String getUnderLyingSecurityCode()
        {
            return underLyingSecurityCode;
        }

        public void setUnderLyingSecurityCode(String underLyingSecurityCode)
        {
            this.underLyingSecurityCode = underLyingSecurityCode;
        }

        public String getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }

        public int getChannel()
        {
            return channel;
        }

        public void setChannel(int channel)
        {
            this.channel = channel;
        }

        public int getMktPhaseCD()
        {
            return mktPhaseCD;
        }

        public void setMktPhaseCD(int mktPhaseCD)
        {
            this.mktPhaseCD = mktPhaseCD;
        }

        public String getCustodianID()
        {
            return custodianID;
        }

        public void setCustodianID(String custodianID)
        {
            this.custodianID = custodianID;
        }

        public int getBuySell()
        {
            return buySell;
        }

        public void setBuySell(int buySell)
        {
            this.buySell = buySell;
        }

        public string getVenueScripCode()
        {
            return venueScripCode;
        }

        public void setVenueScripCode(string venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }

        public int getOrderType()
        {
            return orderType;
        }

        public void setOrderType(int orderType)
        {
            this.orderType = orderType;
        }

        public int getOrderSource()
        {
            return orderSource;
        }

        public void setOrderSource(int orderSource)
        {
            this.orderSource = orderSource;
        }

        public string getProClient()
        {
            return proClient;
        }

        public void setProClient(string proClient)
        {
            this.proClient = proClient;
        }
        /// <summary>
        /// The checks run in a fixed order and the first failure throws a FrontEndException. It
        /// carries an error code, the FRONT_END_EXCEPTION category and a message text. On success
        /// the method returns with nothing changed.
        /// </summary>
        public  void validate()
        {
            DateTime creationTime = this.getDTOHeader().getCreationTime();
            // Only a null login ID is rejected; an empty string passes this check.
            if (this.getDTOHeader().getLoginID() == null)
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Login ID Should not be Null");
            // A message type of 0 is treated as unset.
            if (this.getDTOHeader().getMessageType() == 0)
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");			
			// As with the login ID, only null fails here; an empty entering user code is accepted.
			if (this.getEnteringUserCode() == null)
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Entering UserCode Should not be Null");
			// The channel must be a value Channel.validType accepts. A channel never set stays at
			// int's default of 0, so it fails here unless 0 is one of the accepted values.
			if (!Channel.validType(this.getChannel()))
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.CHANNEL_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Invalid Channel");
		}





    }
}
