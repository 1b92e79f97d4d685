/*
 * Report request for a trade summary, carrying entering and ordering user codes, venue and
 * security codes, expiry, call/put, style, instrument type, strike price, dealer, buy/sell and
 * channel. The constructor fixes the header, bean name and method numbers. Callers set fields
 * through the accessors, and validate rejects a request that has neither user code.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Util;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class TradeSummaryRequest : ReportRequest
    {
        String enteringUserCode;
        String orderingUserCode;
        String venueCode;
        String securityCode;
        String venueScripCode;
        /// <summary>
        /// Nullable, so an absent expiry can be told apart from a real date; it stays null until
        /// set.
        /// </summary>
        DateTime? expirationDate;
        String callPut;
        String style;
        String instrumentType;
        /// <summary>
        /// strikePrice, BuySell and Channel are value types that read 0 when never set, so an unset
        /// value cannot be told apart from a 0.
        /// </summary>
        double strikePrice;
        String otrDealer; 
        int BuySell;
        int Channel;

        public TradeSummaryRequest()
        {
            // Same header pattern as the other report requests: local creation time and the
            // REPORT_REQUEST type, here with method 4 and response type 1 under ReportBean.
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
            setDTOHeader(dtoHeader);
            setBeanName("ReportBean");
            setMethodName(4);
            setRptResponseMsgType(1);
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

        public String getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }

        public String getSecurityCode()
        {
            return securityCode;
        }

        public void setSecurityCode(String securityCode)
        {
            this.securityCode = securityCode;
        }

        public String getVenueScripCode()
        {
            return venueScripCode;
        }

        public void setVenueScripCode(String venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }

        public DateTime? getExpirationDate()
        {
            return this.expirationDate;
        }

        

        public void setExpirationDate(DateTime? expirationDate)
        {
            this.expirationDate = expirationDate;
        }

        public String getCallPut()
        {
            return callPut;
        }

        public void setCallPut(String callPut)
        {
            this.callPut = callPut;
        }

        public String getStyle()
        {
            return style;
        }

        public void setStyle(String style)
        {
            this.style = style;
        }

        public String getInstrumentType()
        {
            return instrumentType;
        }

        public void setInstrumentType(String instrumentType)
        {
            this.instrumentType = instrumentType;
        }

        public double getStrikePrice()
        {
            return strikePrice;
        }

        public void setStrikePrice(double strikePrice)
        {
            this.strikePrice = strikePrice;
        }

        public String getOtrDealer()
        {
            return otrDealer;
        }

        public void setOtrDealer(String otrDealer)
        {
            this.otrDealer = otrDealer;
        }

        public int getBuySell()
        {
            return BuySell;
        }

        /// <summary>
        /// BuySell and Channel accept any int, and nothing here checks the range.
        /// </summary>
        public void setBuySell(int buySell)
        {
            BuySell = buySell;
        }

        public int getChannel()
        {
            return Channel;
        }

        public void setChannel(int channel)
        {
            Channel = channel;
        }

        public void validate()
        {
            // Throws only when both codes are null: an entering code of null with an ordering code
            // of "U1" passes, and both null throws. An empty string counts as present. The
            // non-short-circuit & calls both getters, which only read fields.
            if ((getEnteringUserCode() == null) & (getOrderingUserCode()== null))
            {
                // The (code, category) constructor leaves Message at the default text, so the code
                // and category carry the reason.
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ORDERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }
        }

    }
}
