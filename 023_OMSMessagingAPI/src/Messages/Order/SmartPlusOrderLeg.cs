/*
 * Describes one leg of a SmartPlus order. It derives from RepeatingType, so instances fit in lists
 * typed as RepeatingType such as the orderLegs list of MultiLegOrderResponseDTO. The constructor
 * runs the base constructor and then tags the leg itself with the SMARTPLUS_ORDER_LEG message
 * type; unlike the DTOs, no header object is built. All other members are getter and setter pairs
 * that store their argument as given, so any consistency between fields, such as between leg
 * numbers and counts or among the various prices, is left to the code that fills the leg.
 */
using System;

namespace OMSMessagingAPI.Messages.Order
{
    public class SmartPlusOrderLeg : RepeatingType
    {
        /// <summary>
        /// legNO, noOfLegs and totalLegNo are three separate integers; no setter keeps them in step
        /// with each other or with a parent's leg count.
        /// </summary>
        private int legNO;
        /// <summary>
        /// buySell is a bare integer; no code here restricts it to particular values.
        /// </summary>
        private int buySell;
        private double price;        
        /// <summary>
        /// triggerPrice and aleriTriggerPrice are stored apart; setting one never changes the
        /// other.
        /// </summary>
        private double triggerPrice;
        private int priceCondition;
        private int priceType;
        private String instrumentType;
        private double strikePrice;
        /// <summary>
        /// expirationDate, goodTillDate, triggeredTime and tifDate read default(DateTime) until
        /// set, because DateTime is a value type and cannot be null.
        /// </summary>
        private DateTime expirationDate;
        private String callPut;
        /// <summary>
        /// qty is a double, so fractional quantities are stored without rounding.
        /// </summary>
        private double qty;
        private String securityCode;
        private String venueScripCode;
        private String venueCode;
        private String style;
        private int segment;
        /// <summary>
        /// condition is free text, kept apart from the integer priceCondition.
        /// </summary>
        private String condition;
        private String orderingUserCode;
        private int orderStatus;
        private int productType;
        private int subProductType;
        private int orderSubType;
        /// <summary>
        /// lmUniqueID is stored as given; uniqueness is not checked here.
        /// </summary>
        private String lmUniqueID;
        private DateTime goodTillDate;
        private int noOfLegs;
        private double aleriTriggerPrice;
        /// <summary>
        /// eventId and eventType use string while most fields use String; both name the same .NET
        /// type, so behaviour is identical.
        /// </summary>
        private string eventId;
        private string eventType;
        private DateTime triggeredTime;
        private int totalLegNo;
        /// <summary>
        /// tifCD and tifDate are set independently, so a code can be present with no date and the
        /// reverse.
        /// </summary>
        private String tifCD;
        private DateTime tifDate;
        private String series;
        public String getTifCD()
        {
            return this.tifCD;
        }
        public void setTifCD(String tifCD)
        {
            this.tifCD = tifCD;
        }
        public String getSeries()
        {
            return this.series;
        }
        public void setSeries(String series)
        {
            this.series = series;
        }
        public DateTime getTifDate()
        {
            return this.tifDate;
        }
        public void setTifDate(DateTime tifDate)
        {
            this.tifDate = tifDate;
        }

        /// <summary>
        /// setMessageType is inherited from RepeatingType and applied to the leg itself, so the
        /// type is fixed for every instance at construction.
        /// </summary>
        public SmartPlusOrderLeg()
            : base()
        {
            this.setMessageType(MessageTypes.getMessageType(MessageType.SMARTPLUS_ORDER_LEG));
        }

        public int getOrderSubType()
        {
            return orderSubType;
        }
        public String getLmUniqueID()
        {
            return lmUniqueID;
        }
        public void setLmUniqueID(String lmUniqueID)
        {
            this.lmUniqueID = lmUniqueID;
        }
        public void setOrderSubType(int orderSubType)
        {
            this.orderSubType = orderSubType;
        }

        public int getBuySell()
        {
            return buySell;
        }
        public void setBuySell(int buySell)
        {
            this.buySell = buySell;
        }
        public int getLegNO()
        {
            return legNO;
        }
        public void setLegNO(int legNO)
        {
            this.legNO = legNO;
        }
        public double getPrice()
        {
            return price;
        }
        /// <summary>
        /// Any double is accepted, including zero and negatives.
        /// </summary>
        public void setPrice(double price)
        {
            this.price = price;
        }
        public int getPriceCondition()
        {
            return priceCondition;
        }
        public void setPriceCondition(int priceCondition)
        {
            this.priceCondition = priceCondition;
        }
        public int getPriceType()
        {
            return priceType;
        }
        public void setPriceType(int priceType)
        {
            this.priceType = priceType;
        }
        public String getCallPut()
        {
            return callPut;
        }
        public void setCallPut(String callPut)
        {
            this.callPut = callPut;
        }
        public DateTime getExpirationDate()
        {
            return expirationDate;
        }
        public void setExpirationDate(DateTime expirationDate)
        {
            this.expirationDate = expirationDate;
        }
        public String getInstrumentType()
        {
            return instrumentType;
        }
        public void setInstrumentType(String instrumentType)
        {
            this.instrumentType = instrumentType;
        }
        public double getQty()
        {
            return qty;
        }
        /// <summary>
        /// A zero or negative quantity is accepted as given.
        /// </summary>
        public void setQty(double qty)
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
        public double getStrikePrice()
        {
            return strikePrice;
        }
        public void setStrikePrice(double strikePrice)
        {
            this.strikePrice = strikePrice;
        }
        public String getVenueScripCode()
        {
            return venueScripCode;
        }
        public void setVenueScripCode(String venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }
        public String getVenueCode()
        {
            return venueCode;
        }
        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }
        public int getSegment()
        {
            return segment;
        }
        /// <summary>
        /// segment is a bare integer; the leg does not check it against the venue code.
        /// </summary>
        public void setSegment(int segment)
        {
            this.segment = segment;
        }
        public String getStyle()
        {
            return style;
        }
        public void setStyle(String style)
        {
            this.style = style;
        }
        public String getCondition()
        {
            return condition;
        }
        public void setCondition(String condition)
        {
            this.condition = condition;
        }
        public double getTriggerPrice()
        {
            return triggerPrice;
        }
        public void setTriggerPrice(double triggerPrice)
        {
            this.triggerPrice = triggerPrice;
        }
        
        public String getOrderingUserCode()
        {
            return this.orderingUserCode;
        }
        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }
        public int getOrderStatus()
        {
            return this.orderStatus;
        }
        /// <summary>
        /// orderStatus is an integer with no check against a list of statuses.
        /// </summary>
        public void setOrderStatus(int orderStatus)
        {
            this.orderStatus = orderStatus;
        }
        public int getProductType()
        {
            return this.productType;
        }
        public void setProductType(int productType)
        {
            this.productType = productType;
        }
        /// <summary>
        /// subProductType is independent of productType; nothing checks that the pair is
        /// consistent.
        /// </summary>
        public int getSubProductType()
        {
            return this.subProductType;
        }
        public void setSubProductType(int subProductType)
        {
            this.subProductType = subProductType;
        }
        public double getAleriTriggerPrice()
        {
            return this.aleriTriggerPrice;
        }
        public void setAleriTriggerPrice(double aleriTriggerPrice)
        {
            this.aleriTriggerPrice = aleriTriggerPrice;
        }
        public String getEventId()
        {
            return this.eventId;
        }
        public void setEventId(String eventId)
        {
            this.eventId = eventId;
        }
        public String getEventType()
        {
            return this.eventType;
        }
        public void setEventType(String eventType)
        {
            this.eventType = eventType;
        }
        public DateTime getGoodTillDate()
        {
            return this.goodTillDate;
        }
        public void setGoodTillDate(DateTime goodTillDate)
        {
            this.goodTillDate = goodTillDate;
        }
        public int getNoOfLegs()
        {
            return this.noOfLegs;
        }
        /// <summary>
        /// Any integer is stored, including values smaller than legNO.
        /// </summary>
        public void setNoOfLegs(int noOfLegs)
        {
            this.noOfLegs = noOfLegs;
        }
        public DateTime getTriggeredTime()
        {
            return this.triggeredTime;
        }
        /// <summary>
        /// triggeredTime is whatever the caller supplies; the class does not stamp it with the
        /// clock.
        /// </summary>
        public void setTriggeredTime(DateTime triggeredTime)
        {
            this.triggeredTime = triggeredTime;
        }
        public int getTotalLegNo()
        {
            return this.totalLegNo;
        }
        /// <summary>
        /// totalLegNo is stored as given; it is not derived from noOfLegs or from counting legs in
        /// a list.
        /// </summary>
        public void setTotalLegNo(int totalLegNo)
        {
            this.totalLegNo = totalLegNo;
        }
    }
}
