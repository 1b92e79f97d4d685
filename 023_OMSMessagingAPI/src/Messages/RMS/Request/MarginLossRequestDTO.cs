/*
 * Carries the inputs of a margin-loss request. The constructor stamps a new OMSDTOHeader with the
 * current local time and the RMS_MARGIN_LOSS_REQUEST message type. Every other member is a getter
 * or setter that stores its value unchanged. There is no validate method here, so nothing in this
 * class rejects a null user code or zero amounts.
 */
using System;
using OMSMessagingAPI;

using OMSMessagingAPI.Services;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Util;


namespace OMSMessagingAPI.Messages.RMS.Request
{
    public class MarginLossRequestDTO : OMSDTO
    {
        private int productType;
        private string userCode;
        /// <summary>
        /// bp, bookedBp, mtmValue and mtmPercentage are independent doubles; no member derives one
        /// from another, so each has to be set on its own.
        /// </summary>
        private double bp;
        private double bookedBp;
        private double mtmValue;
        /// <summary>
        /// Stored exactly as given; nothing here decides whether five percent arrives as 5 or as
        /// 0.05.
        /// </summary>
        private double mtmPercentage;
        private int marginType;
        private int companyID;
        private string clientType;
        private string location;
        private string region;
        private int buySell;
        private int segment;
        /// <summary>
        /// Kept separate from clientType. setBoClientType writes only this field, and needs no
        /// this. because its parameter, BClientType, has a different name.
        /// </summary>
        private string BoClientType;

        /// <summary>
        /// The header's creation time comes from the local clock at construction, not from when the
        /// request is sent.
        /// </summary>
        public MarginLossRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.RMS_MARGIN_LOSS_REQUEST));
            setDTOHeader(dtoHeader);
        }

        public int getBuySell()
        {
            return buySell;
        }
        public void setBuySell(int buySell)
        {
            this.buySell = buySell;
        }
        public string getBoClientType()
        {
            return BoClientType;
        }

        public void setBoClientType(string BClientType)
        {
            BoClientType = BClientType;
        }

        public int getSegment()
        {
            return segment;
        }

        /// <summary>
        /// C# names are case-sensitive, so the parameter Segment and the field segment are
        /// distinct, and the assignment reaches the field.
        /// </summary>
        public void setSegment(int Segment)
        {
            this.segment = Segment;
        }

        public double getBookedBp()
        {
            return bookedBp;
        }

        public void setBookedBp(double bookedBp)
        {
            this.bookedBp = bookedBp;
        }

        public double getBp()
        {
            return bp;
        }

        public void setBp(double bp)
        {
            this.bp = bp;
        }

        public double getMtmPercentage()
        {
            return mtmPercentage;
        }

        public void setMtmPercentage(double mtmPercentage)
        {
            this.mtmPercentage = mtmPercentage;
        }

        public double getMtmValue()
        {
            return mtmValue;
        }

        public void setMtmValue(double mtmValue)
        {
            this.mtmValue = mtmValue;
        }

        public int getProductType()
        {
            return productType;
        }

        public void setProductType(int productType)
        {
            this.productType = productType;
        }

        public string getUserCode()
        {
            return userCode;
        }

        public void setUserCode(string userCode)
        {
            this.userCode = userCode;
        }

        public int getMarginType()
        {
            return marginType;
        }

        public void setMarginType(int MarginType)
        {
            this.marginType = MarginType;
        }

        public int getCompanyID()
        {
            return companyID;
        }

        public void setCompanyID(int companyID)
        {
            this.companyID = companyID;
        }

        public string getClientType()
        {
            return clientType;
        }

        public void setClientType(string ClientType)
        {
            this.clientType = ClientType;
        }

        public string getLocation()
        {
            return location;
        }

        public void setLocation(string Location)
        {
            this.location = Location;
        }

        public string getRegion()
        {
            return region;
        }

        public void setRegion(string Region)
        {
            this.region = Region;
        }
    }
}
