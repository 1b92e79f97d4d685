/*
 * Carries a CL_TYPE_CHANGE_REQUEST message: entering and ordering user codes, a clientType string,
 * remarks, location and region. The constructor gives each instance its own header with the local
 * creation time and that message type; every other member is an accessor that stores or returns a
 * field without checks.
 */
using System;
using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Messages.Risk.Request
{
    public class CLTypeChangeRequestDTO : OMSDTO
    {
        /// <summary>
        /// The two user codes are independent fields; setting one never fills the other.
        /// </summary>
        private String enteringUserCode;
        private String orderingUserCode;
        private String remarks;
        private string location;
        private string region;
        /// <summary>
        /// A free-form string, not checked against any list of types; null and empty values are
        /// stored as given.
        /// </summary>
        private string clientType;

        public CLTypeChangeRequestDTO()
        {
            OMSDTOHeader dtoheader = new OMSDTOHeader();
            dtoheader.setCreationTime(DateTime.Now);
            dtoheader.setMessageType(MessageTypes.getMessageType(MessageType.CL_TYPE_CHANGE_REQUEST));
            setDTOHeader(dtoheader);
        }

        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }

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

        public string getClientType()
        {
            return clientType;
        }

        public void setClientType(string clientType)
        {
            this.clientType = clientType;
        }

        public string getRemarks()
        {
            return remarks;
        }

        public void setRemarks(string remarks)
        {
            this.remarks = remarks;
        }

        public string getLocation()
        {
            return location;
        }

        public void setLocation(string location)
        {
            this.location = location;
        }

        public string getRegion()
        {
            return region;
        }

        public void setRegion(string region)
        {
            this.region = region;
        }

    }
}
