/*
 * Builds a report request for converting to delivery. The constructor fills in the header with the
 * local creation time and the report-request message type. It also fixes the inherited method code
 * and response message type, so callers only set the six string filters. The filters are stored
 * exactly as given, with no checking in this class.
 */
using System;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class ConvertToDeliveryRequest : ReportRequest
    {
        private string orderingUserCode;
        private string enteringUserCode;
        private string venueCode;
        private string securityCode;
        private string series;
        private string typeFilter;

        public ConvertToDeliveryRequest()
        {
            OMSDTOHeader omsDTOHeader = new OMSDTOHeader();
            omsDTOHeader.setCreationTime(DateTime.Now);
            // The header's type is the generic report request type, not one specific to this
            // class.
            omsDTOHeader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
            setDTOHeader(omsDTOHeader);
            // Both values are fixed here, so every instance starts with method code 25 and
            // response message type 1 without the caller supplying them.
            setMethodName(25);
            setRptResponseMsgType(1);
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

        public string getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(string venueCode)
        {
            this.venueCode = venueCode;
        }

        public string getSecurityCode()
        {
            return securityCode;
        }

        public void setSecurityCode(string securityCode)
        {
            this.securityCode = securityCode;
        }

        public string getTypeFilter()
        {
            return typeFilter;
        }

        public void setTypeFilter(string typeFilter)
        {
            this.typeFilter = typeFilter;
        }

        public string getSeries()
        {
            return series;
        }

        public void setSeries(string series)
        {
            this.series = series;
        }

    }
}
