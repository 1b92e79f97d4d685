/*
 * Describes one leg of a multi-leg order as a RepeatingType entry: instrument, strike, expiry,
 * side, codes, prices and quantities. Each value sits in a field with a plain getter and setter
 * that stores it without checks.
 */
using System;

namespace OMSMessagingAPI.Messages.Order
{
    public class MLOrderLeg :RepeatingType
    {
        /// <summary>
        /// legNO is stored as given; nothing here keeps leg numbers unique or in sequence across
        /// legs.
        /// </summary>
        private int legNO;
        private String instrumentType;
        private double strikePrice;
        /// <summary>
        /// This is a DateTime field, so a leg whose expiration was never set reports
        /// DateTime.MinValue rather than null.
        /// </summary>
        private DateTime expirationDate;
        private String callPut;
        private String style;
        private String series;
        /// <summary>
        /// A raw int. BuySell.validType is not applied here, so any integer is accepted.
        /// </summary>
        private int buySell;
        private String securityCode;
        private String venueScripCode;
        private double triggerPrice;
        /// <summary>
        /// Quantities are doubles, so fractional values are kept as given and unset ones read as 0.
        /// </summary>
        private double discloseQty;
        private double minFillQty;
        private double qty;
        private double price;
        /// <summary>
        /// A raw int code with no range check in this class.
        /// </summary>
        private int priceCondition;


        /// <summary>
        /// Each leg is created with message type 89, set through the base class, and no member here
        /// changes it.
        /// </summary>
        public MLOrderLeg() {
            setMessageType(89);
        }

        public int getBuySell() {
            return buySell;
        }

        public void setBuySell(int buySell) {
            this.buySell = buySell;
        }

        public String getCallPut() {
            return callPut;
        }

        public void setCallPut(String callPut) {
            this.callPut = callPut;
        }

        public double getDiscloseQty() {
            return discloseQty;
        }

        public void setDiscloseQty(double discloseQty) {
            this.discloseQty = discloseQty;
        }

        public DateTime getExpirationDate() {
            return expirationDate;
        }

        /// <summary>
        /// The value is stored as the caller passed it, including its Kind and time of day.
        /// </summary>
        public void setExpirationDate(DateTime expirationDate) {
            this.expirationDate = expirationDate;
        }

        public String getInstrumentType() {
            return instrumentType;
        }

        public void setInstrumentType(String instrumentType) {
            this.instrumentType = instrumentType;
        }

        public double getMinFillQty() {
            return minFillQty;
        }

        /// <summary>
        /// Nothing here compares the minimum fill or disclosed quantity with qty, so any
        /// combination is stored.
        /// </summary>
        public void setMinFillQty(double minFillQty) {
            this.minFillQty = minFillQty;
        }

        public double getPrice() {
            return price;
        }

        public void setPrice(double price) {
            this.price = price;
        }

        public double getQty() {
            return qty;
        }

        public void setQty(double qty) {
            this.qty = qty;
        }

        public String getSecurityCode() {
            return securityCode;
        }

        public void setSecurityCode(String securityCode) {
            this.securityCode = securityCode;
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

        public double getTriggerPrice() {
            return triggerPrice;
        }

        /// <summary>
        /// A trigger price of 0 cannot be told apart from an unset one, since doubles default to 0.
        /// </summary>
        public void setTriggerPrice(double triggerPrice) {
            this.triggerPrice = triggerPrice;
        }

        public String getVenueScripCode() {
            return venueScripCode;
        }

        public void setVenueScripCode(String venueScripCode) {
            this.venueScripCode = venueScripCode;
        }

        public int getLegNO() {
            return legNO;
        }

        public void setLegNO(int legNO) {
            this.legNO = legNO;
        }

        public int getPriceCondition() {
            return priceCondition;
        }

        public void setPriceCondition(int priceCondition) {
            this.priceCondition = priceCondition;
        }

    }
}
