/*
 * Carries a multi-leg order response: order-level fields plus a list of legs typed as
 * RepeatingType. The constructor tags a new header with the MULTI_LEG_ORDER_RESPONSE type and
 * starts with an empty leg list, so setOrderLeg can append at once. The leg count noLegs is kept
 * beside the list rather than computed from it: setOrderLegs resets it from the new list's Count
 * and setOrderLeg adds one per leg, while setNoLegs and direct edits through getOrderLegs change
 * only one of the two.
 */
using System;
using System.Collections.Generic;

namespace OMSMessagingAPI.Messages.Order.Response
{
    public class MultiLegOrderResponseDTO : OMSDTO
    {
        /// <summary>
        /// Starts as an empty list; setOrderLegs can swap in the caller's own list instance.
        /// </summary>
        private List<RepeatingType> orderLegs;
        /// <summary>
        /// Example: two setOrderLeg calls on a new object give a list of 2 and noLegs 2; a later
        /// setNoLegs(5) leaves the list at 2 but noLegs at 5.
        /// </summary>
        private int noLegs;
        private String custodianID;
        private String externalTransID;
        private int terminalID;
        private long transID;
        private int productType;
        private String orderingUserCode;
        private String enteringUserCode;
        private int segment;
        private String venueCode;
        /// <summary>
        /// Like covered, ioc, segment and channel, priceCondition is a bare integer; no setter
        /// checks it against a code list.
        /// </summary>
        private int priceCondition;
        private int covered;
        private String tifCD;
        private int channel;
        /// <summary>
        /// If never set, tifDate holds default(DateTime) rather than null, because DateTime is a
        /// value type.
        /// </summary>
        private DateTime tifDate;
        /// <summary>
        /// Kept as a raw double; no range or percentage scaling is applied here.
        /// </summary>
        private double protectionPercetage;
        private int ioc;
        private String currencyCode;

        public MultiLegOrderResponseDTO()
        {
            OMSDTOHeader omsDTOHeader = new OMSDTOHeader();
            // The header's creation time is taken from the current clock value.
            omsDTOHeader.setCreationTime(DateTime.Now);
            omsDTOHeader.setMessageType(MessageTypes.getMessageType(MessageType.MULTI_LEG_ORDER_RESPONSE));
            this.setDTOHeader(omsDTOHeader);
            orderLegs = new List<RepeatingType>();
        }

        public int getNoLegs()
        {
            return noLegs;
        }
        public void setNoLegs(int noLegs)
        {
            this.noLegs = noLegs;
        }

        /// <summary>
        /// Returns the live list, so adding to it directly grows the list without raising noLegs.
        /// </summary>
        public List<RepeatingType> getOrderLegs()
        {
            return orderLegs;
        }
        /// <summary>
        /// The list is stored as passed, not copied, and the count is read from it right away; a
        /// null argument is assigned first and then fails with NullReferenceException on Count.
        /// </summary>
        public void setOrderLegs(List<RepeatingType> orderLegs)
        {
            this.orderLegs = orderLegs;
            this.setNoLegs(this.orderLegs.Count);
        }
        /// <summary>
        /// Appends to whatever list is current and bumps noLegs by one, so a list handed in through
        /// setOrderLegs is modified in place.
        /// </summary>
        public void setOrderLeg(RepeatingType mLOrderLeg)
        {
            this.orderLegs.Add(mLOrderLeg);
            this.noLegs++;
        }
        public int getChannel()
        {
            return this.channel;
        }
        public void setChannel(int channel)
        {
            this.channel = channel;
        }
        public int getCovered()
        {
            return this.covered;
        }
        public void setCovered(int covered)
        {
            this.covered = covered;
        }
        public String getCurrencyCode()
        {
            return this.currencyCode;
        }
        public void setCurrencyCode(String currencyCode)
        {
            this.currencyCode = currencyCode;
        }
        public String getCustodianID()
        {
            return this.custodianID;
        }
        public void setCustodianID(String custodianID)
        {
            this.custodianID = custodianID;
        }
        public String getEnteringUserCode()
        {
            return this.enteringUserCode;
        }
        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }
        public String getExternalTransID()
        {
            return this.externalTransID;
        }
        public void setExternalTransID(String externalTransID)
        {
            this.externalTransID = externalTransID;
        }
        public int getIoc()
        {
            return this.ioc;
        }
        public void setIoc(int ioc)
        {
            this.ioc = ioc;
        }

        public String getOrderingUserCode()
        {
            return this.orderingUserCode;
        }
        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }
        public int getPriceCondition()
        {
            return this.priceCondition;
        }

        public void setPriceCondition(int priceCondition)
        {
            this.priceCondition = priceCondition;
        }
        public int getProductType()
        {
            return this.productType;
        }
        public void setProductType(int productType)
        {
            this.productType = productType;
        }
        public double getProtectionPercetage()
        {
            return this.protectionPercetage;
        }
        public void setProtectionPercetage(double protectionPercetage)
        {
            this.protectionPercetage = protectionPercetage;
        }
        public int getSegment()
        {
            return this.segment;
        }
        public void setSegment(int segment)
        {
            this.segment = segment;
        }
        public int getTerminalID()
        {
            return this.terminalID;
        }
        public void setTerminalID(int terminalID)
        {
            this.terminalID = terminalID;
        }
        public String getTifCD()
        {
            return this.tifCD;
        }
        public void setTifCD(String tifCD)
        {
            this.tifCD = tifCD;
        }
        public DateTime getTifDate()
        {
            return this.tifDate;
        }
        public void setTifDate(DateTime tifDate)
        {
            this.tifDate = tifDate;
        }
        public long getTransID()
        {
            return this.transID;
        }
        public void setTransID(long transID)
        {
            this.transID = transID;
        }
        /// <summary>
        /// venueCode and the other string fields are stored as given; null and empty values are
        /// both kept.
        /// </summary>
        public String getVenueCode()
        {
            return this.venueCode;
        }
        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }

    }
}
