/*
 * Carries an order response as plain fields, each with one getter and one setter and no
 * validation. Each setter stores its argument as given, and each getter returns it. The
 * constructor only builds the header, stamping the SMARTPLUS_ORDER_RESPONSE message type. Every
 * body field therefore starts at its C# default until set: null for strings, 0 for ints, 0.0 for
 * doubles and DateTime.MinValue for dates. A reader cannot tell an unset numeric field from one
 * set to zero.
 */
using System;
using OMSMessagingAPI.Messages;

namespace OMSMessagingAPI.Messages.Order.Response
{
    public class SmartPlusOrderResponseDTO : OMSDTO
    {
        /// <summary>
        /// A transaction is identified both by a string externalTransID and by a numeric transID,
        /// and the order by a string orderID. Nothing in this class ties these values together.
        /// </summary>
        private String custodianID;
        private String externalTransID;
        private int terminalID;
        private long transID;
        private String instrumentType;
        private double strikePrice;
        /// <summary>
        /// DateTime is a value type, so an unset expiration date reads as DateTime.MinValue, not
        /// null.
        /// </summary>
        private DateTime expirationDate;
        private int productType;
        private String orderingUserCode;
        private String enteringUserCode;
        /// <summary>
        /// Codes such as segment, product type, market phase and order status are kept as raw ints.
        /// This class checks none of them against the FieldType enums, so any int is stored.
        /// </summary>
        private int segment;
        private String venueCode;
        private String securityCode;
        private String venueScripCode;
        private int mktPhaceCD;
        private int covered;
        /// <summary>
        /// tifCD is a string, unlike the integer code fields around it. tifDate is a separate
        /// DateTime that defaults to DateTime.MinValue.
        /// </summary>
        private String tifCD;
        private int channel;
        private DateTime tifDate;
        private double protectionPercetage;
        private double triggerPrice;
        /// <summary>
        /// Quantities are doubles, so a fractional value such as 2.5 is stored unchanged, with no
        /// rounding or range check.
        /// </summary>
        private double discloseQty;
        private double minFillQty;
        private double qty;
        private String orderID;
        private int orderStatus;
        /// <summary>
        /// ioc is an int, not a bool, so setIoc keeps whatever integer it is given, not only 0 or
        /// 1.
        /// </summary>
        private int ioc;
        private String userNode;
        private String callPut;
        private String style;
        private String currencyCode;
        private String series;

        public SmartPlusOrderResponseDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            // The header's creation time is taken from the current clock value.
            header.setCreationTime(DateTime.Now);
            // Fixes this DTO's response type at construction. The header is the only part filled
            // in before any setter is called.
            header.setMessageType(MessageTypes.getMessageType(MessageType.SMARTPLUS_ORDER_RESPONSE));
            setDTOHeader(header);

        
        }
    
        public String getCallPut() {
            return callPut;
        }
        public void setCallPut(String callPut) {
            this.callPut = callPut;
        }
        public int getChannel() {
            return channel;
        }
        public void setChannel(int channel) {
            this.channel = channel;
        }
        public int getCovered() {
            return covered;
        }
        public void setCovered(int covered) {
            this.covered = covered;
        }
        public String getCurrencyCode() {
            return currencyCode;
        }
        public void setCurrencyCode(String currencyCode) {
            this.currencyCode = currencyCode;
        }
        public String getCustodianID() {
            return custodianID;
        }
        public void setCustodianID(String custodianID) {
            this.custodianID = custodianID;
        }
        public double getDiscloseQty() {
            return discloseQty;
        }
        public void setDiscloseQty(double discloseQty) {
            this.discloseQty = discloseQty;
        }
        public String getEnteringUserCode() {
            return enteringUserCode;
        }
        public void setEnteringUserCode(String enteringUserCode) {
            this.enteringUserCode = enteringUserCode;
        }
        public DateTime getExpirationDate() {
            return expirationDate;
        }
        public void setExpirationDate(DateTime expirationDate) {
            this.expirationDate = expirationDate;
        }
        public String getExternalTransID() {
            return externalTransID;
        }
        public void setExternalTransID(String externalTransID) {
            this.externalTransID = externalTransID;
        }
        public String getInstrumentType() {
            return instrumentType;
        }
        public void setInstrumentType(String instrumentType) {
            this.instrumentType = instrumentType;
        }
        public int getIoc() {
            return ioc;
        }
        public void setIoc(int ioc) {
            this.ioc = ioc;
        }
        public double getMinFillQty() {
            return minFillQty;
        }
        public void setMinFillQty(double minFillQty) {
            this.minFillQty = minFillQty;
        }
        public int getMktPhaceCD() {
            return mktPhaceCD;
        }
        public void setMktPhaceCD(int mktPhaceCD) {
            this.mktPhaceCD = mktPhaceCD;
        }
        public String getOrderID() {
            return orderID;
        }
        public void setOrderID(String orderID) {
            this.orderID = orderID;
        }
        public int getOrderStatus() {
            return orderStatus;
        }
        public void setOrderStatus(int orderStatus) {
            this.orderStatus = orderStatus;
        }
        public String getOrderingUserCode() {
            return orderingUserCode;
        }
        public void setOrderingUserCode(String orderingUserCode) {
            this.orderingUserCode = orderingUserCode;
        }
        public int getProductType() {
            return productType;
        }
        public void setProductType(int productType) {
            this.productType = productType;
        }
        public double getProtectionPercetage() {
            return protectionPercetage;
        }
        public void setProtectionPercetage(double protectionPercetage) {
            this.protectionPercetage = protectionPercetage;
        }
        public double getQty() {
            return qty;
        }
        /// <summary>
        /// Zero and negative quantities are stored as given: setQty(-1) followed by getQty()
        /// returns -1.0.
        /// </summary>
        public void setQty(double qty) {
            this.qty = qty;
        }
        public String getSecurityCode() {
            return securityCode;
        }
        public void setSecurityCode(String securityCode) {
            this.securityCode = securityCode;
        }
        public int getSegment() {
            return segment;
        }
        public void setSegment(int segment) {
            this.segment = segment;
        }
        public String getSeries() {
            return series;
        }
        public void setSeries(String series) {
            this.series = series;
        }
        public double getStrikePrice() {
            return strikePrice;
        }
        public void setStrikePrice(double strikePrice) {
            this.strikePrice = strikePrice;
        }
        public String getStyle() {
            return style;
        }
        public void setStyle(String style) {
            this.style = style;
        }
        public int getTerminalID() {
            return terminalID;
        }
        public void setTerminalID(int terminalID) {
            this.terminalID = terminalID;
        }
        public String getTifCD() {
            return tifCD;
        }
        public void setTifCD(String tifCD) {
            this.tifCD = tifCD;
        }
        public DateTime getTifDate() {
            return tifDate;
        }
        /// <summary>
        /// The stored DateTime keeps the Kind of the value passed in. The header's creation time,
        /// by contrast, comes from DateTime.Now, which is local time.
        /// </summary>
        public void setTifDate(DateTime tifDate) {
            this.tifDate = tifDate;
        }
        public long getTransID() {
            return transID;
        }
        /// <summary>
        /// transID is a long, so a value beyond int range, such as 3000000000, is stored without
        /// overflow.
        /// </summary>
        public void setTransID(long transID) {
            this.transID = transID;
        }
        public double getTriggerPrice() {
            return triggerPrice;
        }
        public void setTriggerPrice(double triggerPrice) {
            this.triggerPrice = triggerPrice;
        }
        public String getUserNode() {
            return userNode;
        }
        public void setUserNode(String userNode) {
            this.userNode = userNode;
        }
        public String getVenueCode() {
            return venueCode;
        }
        public void setVenueCode(String venueCode) {
            this.venueCode = venueCode;
        }
        /// <summary>
        /// venueScripCode, securityCode and venueCode are three separate strings, and each stays
        /// null until its own setter is called.
        /// </summary>
        public String getVenueScripCode() {
            return venueScripCode;
        }
        public void setVenueScripCode(String venueScripCode) {
            this.venueScripCode = venueScripCode;
        }
    }
}
