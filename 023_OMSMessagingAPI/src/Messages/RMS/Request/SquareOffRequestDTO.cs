/*
 * Carries a request to square off a position through the risk system. The constructor stamps an
 * OMSDTOHeader with the local creation time and the RMS_SQUARE_OFF_REQUEST type. Callers fill in
 * the instrument, quantity, side, client and derivative details through accessors, and validate
 * checks the header and the three instrument codes. validate throws a FrontEndException at the
 * first missing item, in a fixed order: login ID, message type, venue code, venue scrip code,
 * security code. The derivative fields, quantity, side and the ordering and entering user codes
 * are never checked.
 */
using System;

using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Messages.RMS.Request
{
    public class SquareOffRequestDTO : OMSDTO
    {
        private int productType;
        private String userCode;
        private String venueCode;
        private String securityCode;
        private String venueScripCode;
        private Double qty;
        /// <summary>
        /// BuySell is capitalised, and its setter parameter buySell differs only in case. C# is
        /// case-sensitive, so the assignment still reaches the field.
        /// </summary>
        private int BuySell;
        private String region;
        private String location;
        private String clientType;
        private int segment;
        private String BoClientType;

        /// <summary>
        /// These four fields describe a derivative contract. They stay null, or zero for
        /// strikePrice, when a request never sets them, and validate ignores them.
        /// </summary>
        private String instrumentType;
        private Double strikePrice;
        private String callPut;
        private String style;

        private String orderingUserCode;
        private String enteringUserCode;

        public SquareOffRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.RMS_SQUARE_OFF_REQUEST));
            setDTOHeader(dtoHeader);
        }

        public string getCallPut()
        {
            return callPut;
        }
        public void setCallPut(string callPut)
        {
            this.callPut = callPut;
        }
        public String getStyle()
        {
            return style;
        }
        public void setStyle(string style)
        {
            this.style = style;
        }
        public Double getStrikePrice()
        {
            return strikePrice;
        }
        public void setStrikePrice(Double strikePrice)
        {
            this.strikePrice = strikePrice;
        }
        public String getInstrumentType()
        {
            return instrumentType;
        }
        public void setInstrumentType(string instrumentType)
        {
            this.instrumentType = instrumentType;
        }
        public String getBoClientType()
        {
            return BoClientType;
        }
        public void setBoClientType(String BClientType)
        {
            BoClientType = BClientType;
        }

        public int getSegment()
        {
            return segment;
        }
        public void setSegment(int Segment)
        {
            segment = Segment;
        }

        public String getclientType()
        {
            return clientType;
        }
        public void setclientType(String ClientType)
        {
            clientType = ClientType;
        }

        public String getRegion()
        {
            return region;
        }
        public void setRegion(String Region)
        {
            region = Region;
        }

        public String getLocation()
        {
            return location;
        }
        public void setLocation(String Location)
        {
            location = Location;
        }

        public int getProductType()
        {
            return productType;
        }

        public void setProductType(int productType)
        {
            this.productType = productType;
        }

        public Double getQty()
        {
            return qty;
        }

        public void setQty(Double qty)
        {
            this.qty = qty;
        }

        public String getSecurityCode()
        {
            return securityCode;
        }

        public void setSecurityCode(String securityCode)
        {
            this.securityCode = securityCode;
        }

        public String getUserCode()
        {
            return userCode;
        }

        public void setUserCode(String userCode)
        {
            this.userCode = userCode;
        }

        public String getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }

        public String getVenueScripCode()
        {
            return venueScripCode;
        }

        public void setVenueScripCode(string venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }

        public int getBuySell()
        {
            return BuySell;
        }

        /// <summary>
        /// This works only because buySell and BuySell are distinct names in C#. Renaming the
        /// parameter to BuySell would assign it to itself.
        /// </summary>
        public void setBuySell(int buySell)
        {
            BuySell = buySell;
        }
        public string getOrderingUserCode()
        {
            return orderingUserCode;
        }

        public void setOrderingUserCode(string orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }

        public string getEnteringUserCode()
        {
            return enteringUserCode;
        }

        public void setEnteringUserCode(string enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        /// <summary>
        /// Empty strings pass every check here, because only null (or 0 for the message type)
        /// counts as missing.
        /// </summary>
        public void validate()
        {
            DateTime creationTime = getDTOHeader().getCreationTime();
            // The constructor sets only the creation time and message type, so the login ID must
            // be placed on the header before validate is called.
            if (getDTOHeader().getLoginID() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Login ID Should not be Null");
            }
            // A message type of 0 is treated as missing. The constructor sets one from
            // MessageTypes, so this fails only if that lookup yields 0 or the header has since
            // been changed.
            if (getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
            }
            // The header checks above use the FRONT_END_EXCEPTION category, while the three code
            // checks use FRONT_END_VALIDATION_EXCEPTION. Callers that branch on category therefore
            // see header problems and field problems differently.
            if (getVenueCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Venuecode Should not be Null");
            }
            if (getVenueScripCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_SCRIPECODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Venue Scripcode Should not be Null");
            }
            if (getSecurityCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.SECURITY_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Security Code Should not be Null");
            }
        }
    }
}
