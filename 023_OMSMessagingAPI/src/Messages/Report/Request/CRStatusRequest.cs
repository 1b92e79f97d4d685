/*
 * Builds a report request whose filters are entering and ordering user codes, a venue id, a status
 * string, a region and a location. The constructor stamps a new header with the REPORT_REQUEST
 * message type and the current local time, then sets the inherited bean name, method number and
 * response message type. The remaining members store filter values unchanged.
 */
using System;
using OMSMessagingAPI;

using OMSMessagingAPI.Messages.Order;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Util;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class CRStatusRequest : ReportRequest
    {
        private string enteringUserCode;
        private string orderingUserCode;
        /// <summary>
        /// An int venue id, unlike the string venue codes in other requests here; it is 0 until
        /// set.
        /// </summary>
        private int venueID;
        private string cRStatus;
        private string region;
        private string location;


        /// <summary>
        /// The method number 10 is what sets this request apart from DealerClientsRequest (7) and
        /// ClientRectificationSummaryRequest (19), which use the same bean name and response type
        /// 2.
        /// </summary>
        public CRStatusRequest()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
            setDTOHeader(dtoHeader);
            setBeanName("ReportBean");
            setMethodName(10);
            setRptResponseMsgType(2);
        }

        public string getOrderingUserCode()
        {
            return orderingUserCode;
        }

        public void setOrderingUserCode(string orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }


        public string getEnteringUserCode()
        {
            return enteringUserCode;
        }

        public void setEnteringUserCode(string enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }


        public int getVenueID()
        {
            return venueID;
        }

        public void setVenueID(int venueID)
        {
            this.venueID = venueID;
        }

        public string getCRStatus()
        {
            return cRStatus;
        }

        public void setCRStatus(string cRStatus)
        {
            this.cRStatus = cRStatus;
        }



        public string getRegion()
        {
            return region;
        }

        public void setRegion(string region)
        {
            this.region = region;
        }

        public string getLocation()
        {
            return location;
        }

        public void setLocation(string location)
        {
            this.location = location;
        }


    }
}
