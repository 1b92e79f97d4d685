/*
 * Holds one leg of a margin portfolio as a RepeatingType element. The constructor tags the
 * instance with the integer that MessageTypes returns for PORTFOLIO_LEG. Every other member is a
 * getter or setter over a private field. Setters store values as given with no checks, so strings
 * stay null and numbers stay zero until set. Quantities and amounts are Decimal, except qty, which
 * is a Double.
 */
using System;
using OMSMessagingAPI.Messages.Order;

namespace OMSMessagingAPI.Messages.AS.Request
{
    public class MarginPortfolio : RepeatingType
    {

        /// <summary>
        /// Setting the inherited message type here means getMessageType on the base returns the
        /// PORTFOLIO_LEG value from the moment the object exists; a later setMessageType call can
        /// still overwrite it.
        /// </summary>
        public MarginPortfolio()
        {
            setMessageType(MessageTypes.getMessageType(MessageType.PORTFOLIO_LEG));
        }

        private string venueScripCode;
        private string userCode;
        private string venueCode;
        private string InstrumentType;
        private string underlyingSecurityCode;
        /// <summary>
        /// Any int is stored, including 0, which is also the value when setBuySell is never called.
        /// </summary>
        private int buySell;
        /// <summary>
        /// This is a Double, unlike the Decimal quantity fields such as openBuyQty and openSellQty,
        /// so values read through getQty carry binary floating-point rounding, and C# needs an
        /// explicit cast to combine it with them in arithmetic.
        /// </summary>
        private Double qty;
        private string securityCode;
        /// <summary>
        /// bought, sold, buyPending and sellPending are independent Decimal fields; setting one
        /// leaves the others unchanged, and none is derived from another here.
        /// </summary>
        private Decimal bought;
        private Decimal sold;
        private Decimal buyPending;
        private Decimal sellPending;
        private Decimal ClosingRate;
        private int productType;
        /// <summary>
        /// qtyFactor, marketLot and marginPerLot are stored independently; no product or total of
        /// them is computed in this class.
        /// </summary>
        private Decimal qtyFactor;
        private Decimal marketLot;
        private Decimal marginPerLot;
        private Decimal openBuyQty;
        private Decimal openSellQty;
        /// <summary>
        /// Kept apart from ClosingRate; each has its own setter, and neither setter reads or
        /// changes the other field.
        /// </summary>
        private Decimal settlementPrice;
        /// <summary>
        /// Null until setCallPut is called; no allowed values are enforced.
        /// </summary>
        private string CallPut;

        public string getCallPut()
        {
            return CallPut;
        }

        /// <summary>
        /// The parameter has the same name as the field, so this.CallPut is needed to write the
        /// field instead of reassigning the parameter; the other setters here follow the same
        /// pattern.
        /// </summary>
        public void setCallPut(string CallPut)
        {
            this.CallPut = CallPut;
        }


        public Decimal getClosingRate()
        {
            return ClosingRate;
        }

        public void setClosingRate(Decimal ClosingRate)
        {
            this.ClosingRate = ClosingRate;
        }

        public string getInstrumentType()
        {
            return InstrumentType;
        }

        public void setInstrumentType(string InstrumentType)
        {
            this.InstrumentType = InstrumentType;
        }

        public Decimal getBought()
        {
            return bought;
        }

        public void setBought(Decimal bought)
        {
            this.bought = bought;
        }

        public Decimal getBuyPending()
        {
            return buyPending;
        }

        public void setBuyPending(Decimal buyPending)
        {
            this.buyPending = buyPending;
        }

        public int getBuySell()
        {
            return buySell;
        }

        public void setBuySell(int buySell)
        {
            this.buySell = buySell;
        }

        public Decimal getMarginPerLot()
        {
            return marginPerLot;
        }

        public void setMarginPerLot(Decimal marginPerLot)
        {
            this.marginPerLot = marginPerLot;
        }

        public Decimal getMarketLot()
        {
            return marketLot;
        }

        public void setMarketLot(Decimal marketLot)
        {
            this.marketLot = marketLot;
        }

        public Decimal getOpenBuyQty()
        {
            return openBuyQty;
        }

        public void setOpenBuyQty(Decimal openBuyQty)
        {
            this.openBuyQty = openBuyQty;
        }


        public Decimal getOpenSellQty()
        {
            return openSellQty;
        }

        public void setOpenSellQty(Decimal openSellQty)
        {
            this.openSellQty = openSellQty;
        }

        public int getProductType()
        {
            return productType;
        }

        public void setProductType(int productType)
        {
            this.productType = productType;
        }

        /// <summary>
        /// The field, getter and setter all use double, so no conversion happens on the way in or
        /// out.
        /// </summary>
        public double getQty()
        {
            return qty;
        }

        public void setQty(double qty)
        {
            this.qty = qty;
        }



        public Decimal getQtyFactor()
        {
            return qtyFactor;
        }

        public void setQtyFactor(Decimal qtyFactor)
        {
            this.qtyFactor = qtyFactor;
        }


        public string getSecurityCode()
        {
            return securityCode;
        }

        public void setSecurityCode(string securityCode)
        {
            this.securityCode = securityCode;
        }

        public Decimal getSellPending()
        {
            return sellPending;
        }

        public void setSellPending(Decimal sellPending)
        {
            this.sellPending = sellPending;
        }

        public Decimal getSettlementPrice()
        {
            return settlementPrice;
        }

        public void setSettlementPrice(Decimal settlementPrice)
        {
            this.settlementPrice = settlementPrice;
        }


        public Decimal getSold()
        {
            return sold;
        }

        public void setSold(Decimal sold)
        {
            this.sold = sold;
        }

        public string getUnderlyingSecurityCode()
        {
            return underlyingSecurityCode;
        }

        public void setUnderlyingSecurityCode(string underlyingSecurityCode)
        {
            this.underlyingSecurityCode = underlyingSecurityCode;
        }

        public string getUserCode()
        {
            return userCode;
        }

        public void setUserCode(string userCode)
        {
            this.userCode = userCode;
        }

        public string getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(string venueCode)
        {
            this.venueCode = venueCode;
        }

        public string getVenueScripCode()
        {
            return venueScripCode;
        }

        public void setVenueScripCode(string venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }





    }


}
