/*
 * Builds a mark-to-market request that travels as a report request. The constructor stamps an
 * OMSDTOHeader with the local time and the RMS_CLIENT_MTM_REQUEST type. It also sets bean
 * "ReportBean", method number 31 and response message type 2, then attaches the header. Callers
 * fill the user, venue, security, product, channel, buy/sell and profit-and-loss selectors, their
 * values and the client attributes through plain accessors. validate checks only that the entering
 * user code is set and throws a FrontEndException otherwise.
 */
using System;

using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.Report.Request;

namespace OMSMessagingAPI.Messages.RMS.Request
{
    public class MTMRequestDTO : ReportRequest
    {
        private String enteringUserCode;
        private String orderingUserCode;
        private String venueCode;
        private String securityCode;
        private int productType;
        private int channel;
        private String venueScripCode;
        private int buySell;
        /// <summary>
        /// pandl and buySell are int selectors, each paired with a double amount (pandlValue,
        /// buySellValue). The class keeps no link between a selector and its amount.
        /// </summary>
        private int pandl;
        private double buySellValue;
        private double pandlValue;
        private int segment;
        private String region;
        private String location;
        private String clientType;
        private String boClientType;

        public MTMRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.RMS_CLIENT_MTM_REQUEST));
            // The bean name, method number and response type are set on the ReportRequest base.
            // The method number differs between these report requests: 2 for OrderDetailsRequest,
            // 31 here and 42 for SegmtwisePortfolioRequestDTO.
            setBeanName("ReportBean");
            setMethodName(31);
            setRptResponseMsgType(2);
            setDTOHeader(dtoHeader);
        }

        /// <summary>
        /// getclientType starts with a lower-case c while getBoClientType is capitalised, so
        /// callers must match each spelling exactly.
        /// </summary>
        public String getclientType()
        {
            return clientType;
        }
        public void setclientType(String ClientType)
        {
            clientType = ClientType;
        }
        public String getBoClientType()
        {
            return boClientType;
        }
        /// <summary>
        /// The parameter BClientType differs from the field boClientType, which is why this
        /// assignment works without this.
        /// </summary>
        public void setBoClientType(String BClientType)
        {
            boClientType = BClientType;
        }

        public int getBuySell()
        {
            return buySell;
        }
        public void setBuySell(int buySell)
        {
            this.buySell = buySell;
        }

        public int getChannel()
        {
            return channel;
        }
        public void setChannel(int channel)
        {
            this.channel = channel;
        }

        public String getEnteringUserCode()
        {
            return enteringUserCode;
        }
        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }
        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }
        public int getProductType()
        {
            return productType;
        }
        public void setProductType(int productType)
        {
            this.productType = productType;
        }


        public String getSecurityCode()
        {
            return securityCode;
        }
        public void setSecurityCode(String securityCode)
        {
            this.securityCode = securityCode;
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
        public void setVenueScripCode(String venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }
        public double getBuySellValue()
        {
            return buySellValue;
        }

        public void setBuySellValue(double buySellValue)
        {
            this.buySellValue = buySellValue;
        }

        public int getPandl()
        {
            return pandl;
        }

        public void setPandl(int pandl)
        {
            this.pandl = pandl;
        }

        public double getPandlValue()
        {
            return pandlValue;
        }

        public void setPandlValue(double pandlValue)
        {
            this.pandlValue = pandlValue;
        }

        public int getSegment()
        {
            return segment;
        }

        public void setSegment(int segment)
        {
            this.segment = segment;
        }

        /// <summary>
        /// region and location are also stored without any check; string and String are the same
        /// type in C#.
        /// </summary>
        public string getRegion()
        {
            return region;
        }

        public void setRegion(string region)
        {
            this.region = region;
        }

        public string getLocation()
        {
            return location;
        }

        public void setLocation(string location)
        {
            this.location = location;
        }

        /// <summary>
        /// Only a null entering user code is rejected; an empty string passes. No other field is
        /// checked, so a null venue code or a zero product type also passes.
        /// </summary>
        public void validate()
        {
            if (getEnteringUserCode() == null)
            {
                // This throw passes only the error code and category, with no message text, unlike
                // the checks in SquareOffRequestDTO.
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }
        }
    }
}
