/*
 * Carries the fields of a new-order reply as a plain data holder derived from OMSDTO. The
 * constructor builds a fresh header stamped with the local creation time and the
 * NEW_ORDER_RESPONSE message type, then hands it to the base class through setDTOHeader. Every
 * other member is a get/set pair over one private field, and no setter checks its argument, so
 * nulls, negatives and codes outside any enum are stored as given. Fields that are never set keep
 * C# defaults: null for strings, 0 for numbers and DateTime.MinValue for the two dates.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.FixMessage.Response;

namespace OMSMessagingAPI.Messages.Order.response

{
    public class NewOrderResponseDTO : OMSDTO
    {
        /// <summary>
        /// Both identifiers are held as free-form strings; their accessors sit at the very end of
        /// the class, after the series pair.
        /// </summary>
        private string custodianID;
        private string externalTransID;
        private int terminalID;
        /// <summary>
        /// transID is a long while terminalID is an int, so a transaction number such as
        /// 3,000,000,000 fits, but the same terminal number would not, since int tops out at
        /// 2,147,483,647.
        /// </summary>
        private long transID;
        private int buySell;
        private string instrumentType;
        private double strikePrice;
        /// <summary>
        /// Non-nullable, so an unset date reads back as DateTime.MinValue, not null;
        /// ProductTypeConversionResponseDTO keeps its expiration date as DateTime?, so moving a
        /// value between the two needs a HasValue check or a chosen default.
        /// </summary>
        private DateTime expirationDate;
        private int productType;
        private string orderingUserCode;
        private String enteringUserCode;
        private int segment;
        private string venueCode;
        private string securityCode;
        private int priceCondition;
        private string venueScripCode;
        private int mktPhaseCD;
        private int covered;
        private string tifCD;
        private int channel;
        /// <summary>
        /// Same non-nullable rule as expirationDate: an unset value reads as DateTime.MinValue.
        /// </summary>
        private DateTime tifDate;
        private double protectionPercetage;
        private double triggerPrice;
        /// <summary>
        /// The quantities and the price are doubles, so fractional amounts are kept as given;
        /// FixSellSideResponseDTO holds its remaining quantity as a long, and an explicit (long)
        /// cast truncates toward zero, turning 10.7 into 10.
        /// </summary>
        private double discloseQty;
        private double minFillQty;
        private double qty;
        private double price;
        private string orderID;
        /// <summary>
        /// Stored as a raw int; OrderStatus.validType can tell whether a number is one of the
        /// OrderStatusValues members, but nothing in this class calls it.
        /// </summary>
        private int orderStatus;
        private int ioc;

        private string userNode;
        private string callPut;

        private string style;
        private string currencyCode;
        private string series;

        /// <summary>
        /// Each instance starts with its own header object; DateTime.Now gives local time, not UTC.
        /// </summary>
        public NewOrderResponseDTO()
        {
            OMSDTOHeader dtoheader = new OMSDTOHeader();
            dtoheader.setCreationTime(DateTime.Now);
            dtoheader.setMessageType(MessageTypes.getMessageType(MessageType.NEW_ORDER_RESPONSE));
            setDTOHeader(dtoheader);
        }

        public int getTerminalID()
        {
            return terminalID;
        }

        public void setTerminalID(int terminalID)
        {
            this.terminalID = terminalID;
        }

        public long getTransID()
        {
            return transID;
        }

        public void setTransID(long transID)
        {
            this.transID = transID;
        }

        public string getInstrumentType()
        {
            return instrumentType;
        }

        public void setInstrumentType(string instrumentType)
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

        public DateTime getExpirationDate()
        {
            return expirationDate;
        }

        public void setExpirationDate(DateTime expirationDate)
        {
            this.expirationDate = expirationDate;
        }

        public int getProductType()
        {
            return productType;
        }

        public void setProductType(int productType)
        {
            this.productType = productType;
        }

        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }

        /// <summary>
        /// Ordering and entering user codes are separate fields; setting one leaves the other
        /// untouched, so each has to be set on its own.
        /// </summary>
        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }

        public String getEnteringUserCode()
        {
            return enteringUserCode;
        }

        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        public int getSegment()
        {
            return segment;
        }

        public void setSegment(int segment)
        {
            this.segment = segment;
        }

        public string getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(string venueCode)
        {
            this.venueCode = venueCode;
        }

        public string getSecurityCode()
        {
            return securityCode;
        }

        public void setSecurityCode(string securityCode)
        {
            this.securityCode = securityCode;
        }

        public int getPriceCondition()
        {
            return priceCondition;
        }

        public void setPriceCondition(int priceCondition)
        {
            this.priceCondition = priceCondition;
        }

        public string getVenueScripCode()
        {
            return venueScripCode;
        }

        public void setVenueScripCode(string venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }

        public int getMktPhaseCD()
        {
            return mktPhaseCD;
        }

        public void setMktPhaseCD(int mktPhaseCD)
        {
            this.mktPhaseCD = mktPhaseCD;
        }

        public int getCovered()
        {
            return covered;
        }

        public void setCovered(int covered)
        {
            this.covered = covered;
        }

        public string getTifCD()
        {
            return tifCD;
        }

        public void setTifCD(string tifCD)
        {
            this.tifCD = tifCD;
        }

        public int getChannel()
        {
            return channel;
        }

        public void setChannel(int channel)
        {
            this.channel = channel;
        }

        public DateTime getTifDate()
        {
            return tifDate;
        }

        /// <summary>
        /// Passing default(DateTime) cannot be told apart from never setting the field.
        /// </summary>
        public void setTifDate(DateTime tifDate)
        {
            this.tifDate = tifDate;
        }

        public double getProtectionPercetage()
        {
            return protectionPercetage;
        }

        public void setProtectionPercetage(double protectionPercetage)
        {
            this.protectionPercetage = protectionPercetage;
        }

        public double getTriggerPrice()
        {
            return triggerPrice;
        }

        public void setTriggerPrice(double triggerPrice)
        {
            this.triggerPrice = triggerPrice;
        }

        public double getDiscloseQty()
        {
            return discloseQty;
        }

        public void setDiscloseQty(double discloseQty)
        {
            this.discloseQty = discloseQty;
        }

        public double getMinFillQty()
        {
            return minFillQty;
        }

        public void setMinFillQty(double minFillQty)
        {
            this.minFillQty = minFillQty;
        }

        public double getQty()
        {
            return qty;
        }

        public void setQty(double qty)
        {
            this.qty = qty;
        }

        public double getPrice()
        {
            return price;
        }

        public void setPrice(double price)
        {
            this.price = price;
        }

        public string getOrderID()
        {
            return orderID;
        }

        public void setOrderID(string orderID)
        {
            this.orderID = orderID;
        }

        public int getOrderStatus()
        {
            return orderStatus;
        }

        /// <summary>
        /// Accepts any int, including negatives and numbers outside OrderStatusValues, for which
        /// OrderStatus.validType returns false.
        /// </summary>
        public void setOrderStatus(int orderStatus)
        {
            this.orderStatus = orderStatus;
        }

        public int getIoc()
        {
            return ioc;
        }

        /// <summary>
        /// ioc is an int, not a bool, so any number is stored; the class gives no meaning to
        /// particular values.
        /// </summary>
        public void setIoc(int ioc)
        {
            this.ioc = ioc;
        }

        public string getCallPut()
        {
            return callPut;
        }

        public void setCallPut(string callPut)
        {
            this.callPut = callPut;
        }

        public string getStyle()
        {
            return style;
        }

        public void setStyle(string style)
        {
            this.style = style;
        }

        public string getCurrencyCode()
        {
            return currencyCode;
        }

        public void setCurrencyCode(string currencyCode)
        {
            this.currencyCode = currencyCode;
        }

        public string getSeries()
        {
            return series;
        }

        public void setSeries(string series)
        {
            this.series = series;
        }

        public string getCustodianID()
        {
            return custodianID;
        }

        public void setCustodianID(string custodianID)
        {
            this.custodianID = custodianID;
        }

        public string getExternalTransID()
        {
            return externalTransID;
        }

        /// <summary>
        /// Stores the reference as given; null and empty strings are both accepted and read back
        /// unchanged.
        /// </summary>
        public void setExternalTransID(string externalTransID)
        {
            this.externalTransID = externalTransID;
        }

    }
}
