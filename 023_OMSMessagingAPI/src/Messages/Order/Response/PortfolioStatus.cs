/*
 * Holds one portfolio position summary for a single product type. It covers filled and pending buy
 * and sell quantities, booked profit and loss, buy and sell values, and buy and sell quantities
 * and values in the toConverted and frmReceived groups. Every member is a plain getter or setter
 * over one Double or int field, with no checks and no derived values, so any totals or netting are
 * left to the code that reads it. There is no constructor, so a new instance starts with every
 * field at zero.
 */
using System;

namespace OMSMessagingAPI.Messages.Order.Response
{
    /// <summary>
    /// Serializable lets the runtime serializers copy every private field by name, so renaming or
    /// retyping a field changes the serialized form that the receiving side reads.
    /// </summary>
    [Serializable]
    public class PortfolioStatus
    {
        /// <summary>
        /// A raw int product code, stored without any range check.
        /// </summary>
        private int productType;
        private Double boughtQty;
        private Double soldQty;
        /// <summary>
        /// Pending quantities are kept apart from boughtQty and soldQty, and nothing in this class
        /// adds them together.
        /// </summary>
        private Double pendingBoughtQty;
        private Double pendingSoldQty;
        private Double bookedPandL;
        /// <summary>
        /// toBuyVal and toSellVal hold values rather than quantities, and the class keeps no link
        /// between them and the quantity fields.
        /// </summary>
        private Double toBuyVal;
        private Double toSellVal;
        /// <summary>
        /// The toConverted group mirrors the frmReceived group below: buy and sell, each as a
        /// quantity and a value. The class never relates one group to the other.
        /// </summary>
        private Double toConvertedBuyQty;
        private Double toConvertedSellQty;
        private Double toConvertedBuyVal;
        private Double toConvertedSellVal;
        private Double frmReceivedBuyQty;
        private Double frmReceivedSellQty;
        private Double frmReceivedBuyVal;
        private Double frmReceivedSellVal;

        public Double getBookedPandL()
        {
            return bookedPandL;
        }

        public void setBookedPandL(Double bookedPandL)
        {
            this.bookedPandL = bookedPandL;
        }

        public Double getBoughtQty()
        {
            return boughtQty;
        }

        public void setBoughtQty(Double boughtQty)
        {
            this.boughtQty = boughtQty;
        }

        public Double getFrmReceivedBuyQty()
        {
            return frmReceivedBuyQty;
        }

        public void setFrmReceivedBuyQty(Double frmReceivedBuyQty)
        {
            this.frmReceivedBuyQty = frmReceivedBuyQty;
        }

        public Double getFrmReceivedBuyVal()
        {
            return frmReceivedBuyVal;
        }

        public void setFrmReceivedBuyVal(Double frmReceivedBuyVal)
        {
            this.frmReceivedBuyVal = frmReceivedBuyVal;
        }

        public Double getFrmReceivedSellQty()
        {
            return frmReceivedSellQty;
        }

        public void setFrmReceivedSellQty(Double frmReceivedSellQty)
        {
            this.frmReceivedSellQty = frmReceivedSellQty;
        }

        public Double getFrmReceivedSellVal()
        {
            return frmReceivedSellVal;
        }

        public void setFrmReceivedSellVal(Double frmReceivedSellVal)
        {
            this.frmReceivedSellVal = frmReceivedSellVal;
        }

        public Double getPendingBoughtQty()
        {
            return pendingBoughtQty;
        }

        public void setPendingBoughtQty(Double pendingBoughtQty)
        {
            this.pendingBoughtQty = pendingBoughtQty;
        }

        public Double getPendingSoldQty()
        {
            return pendingSoldQty;
        }

        public void setPendingSoldQty(Double pendingSoldQty)
        {
            this.pendingSoldQty = pendingSoldQty;
        }

        public int getProductType()
        {
            return productType;
        }

        public void setProductType(int productType)
        {
            this.productType = productType;
        }

        public Double getSoldQty()
        {
            return soldQty;
        }

        public void setSoldQty(Double soldQty)
        {
            this.soldQty = soldQty;
        }

        public Double getToBuyVal()
        {
            return toBuyVal;
        }

        public void setToBuyVal(Double toBuyVal)
        {
            this.toBuyVal = toBuyVal;
        }

        public Double getToConvertedBuyQty()
        {
            return toConvertedBuyQty;
        }

        public void setToConvertedBuyQty(Double toConvertedBuyQty)
        {
            this.toConvertedBuyQty = toConvertedBuyQty;
        }

        public Double getToConvertedBuyVal()
        {
            return toConvertedBuyVal;
        }

        public void setToConvertedBuyVal(Double toConvertedBuyVal)
        {
            this.toConvertedBuyVal = toConvertedBuyVal;
        }

        public Double getToConvertedSellQty()
        {
            return toConvertedSellQty;
        }

        public void setToConvertedSellQty(Double toConvertedSellQty)
        {
            this.toConvertedSellQty = toConvertedSellQty;
        }

        public Double getToConvertedSellVal()
        {
            return toConvertedSellVal;
        }

        public void setToConvertedSellVal(Double toConvertedSellVal)
        {
            this.toConvertedSellVal = toConvertedSellVal;
        }

        public Double getToSellVal()
        {
            return toSellVal;
        }

        public void setToSellVal(Double toSellVal)
        {
            this.toSellVal = toSellVal;
        }
    }
}
