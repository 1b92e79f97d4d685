/*
 * Carries the server's answer to an order modification: order and transaction identifiers, the
 * users involved, and the order's price, quantity and status fields. The constructor stamps a
 * header with the current time and the modify-order-response message type. Every other member is a
 * plain getter or setter with no checks.
 */
using System;
using OMSMessagingAPI.Util;

namespace OMSMessagingAPI.Messages.Order.response
{
    public class ModifyOrderResponseDTO : OMSDTO
    {
        /// <summary>
        /// Fields start at their defaults (null strings, 0 numbers) until set, so a reader cannot
        /// tell an unset price or quantity from a real zero.
        /// </summary>
        private String custodianID;
        private String externalTransID;
        private int terminalID;
        /// <summary>
        /// transID is a long while terminalID is an int, so transaction numbers beyond the int
        /// range fit here.
        /// </summary>
        private long transID;
        private String orderingUserCode;
        private String enteringUserCode;

        private double strikePrice;
        private int priceCondition;
        private double triggerPrice;
        private double discloseQty;
        private double minFillQty;

        private double qty;
        private double price;
        /// <summary>
        /// The order ID is a string while transID is a long. The two are set independently, and
        /// nothing here ties one to the other.
        /// </summary>
        private String orderID;
        /// <summary>
        /// A raw int status code; no validator is applied when it is set.
        /// </summary>
        private int orderStatus;

        /// <summary>
        /// The header is created fresh for each response, so its creation time is the construction
        /// time, not the time any order field was set.
        /// </summary>
        public ModifyOrderResponseDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();

            dtoHeader.setCreationTime(DateTime.Now);

            dtoHeader
                    .setMessageType(MessageTypes
                            .getMessageType(MessageType.MODIFY_ORDER_RESPONSE));

            setDTOHeader(dtoHeader);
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



        public String getEnteringUserCode()
        {
            return enteringUserCode;
        }



        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }



        public double getStrikePrice()
        {
            return strikePrice;
        }



        /// <summary>
        /// Strike, trigger and order prices are stored as given; zero and negative values are
        /// accepted.
        /// </summary>
        public void setStrikePrice(double strikePrice)
        {
            this.strikePrice = strikePrice;
        }



        public int getPriceCondition()
        {
            return priceCondition;
        }



        public void setPriceCondition(int priceCondition)
        {
            this.priceCondition = priceCondition;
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



        /// <summary>
        /// qty, discloseQty and minFillQty have independent setters, and no relation between them
        /// is enforced.
        /// </summary>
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



        public String getOrderID()
        {
            return orderID;
        }



        public void setOrderID(String orderID)
        {
            this.orderID = orderID;
        }



        public int getOrderStatus()
        {
            return orderStatus;
        }



        public void setOrderStatus(int orderStatus)
        {
            this.orderStatus = orderStatus;
        }



        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }



        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }



        public String getCustodianID()
        {
            return custodianID;
        }



        public void setCustodianID(String custodianID)
        {
            this.custodianID = custodianID;
        }



        public String getExternalTransID()
        {
            return externalTransID;
        }



        /// <summary>
        /// Like custodianID, this is stored as given. It is null when never set.
        /// </summary>
        public void setExternalTransID(String externalTransID)
        {
            this.externalTransID = externalTransID;
        }

    }
}
