/*
 * Report request asking for security information by venue code and venue scrip code; the
 * constructor stamps a report-request header and fixes the bean name, method number and response
 * format used for this report.
 */
using System;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class SecurityInfoRequest : ReportRequest
    {
        private String venueCode;
        private String venueScripCode;

        public SecurityInfoRequest()
        {
            OMSDTOHeader objHeader = new OMSDTOHeader();
            objHeader.setCreationTime(System.DateTime.Now);
            objHeader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
            setDTOHeader(objHeader);
            // Bean name and method number are fixed at construction; callers only add the venue
            // code and scrip code.
            setBeanName("ReportBean");
            setMethodName(6);
            // 2 is the value ReportResponse.getDataset handles by splitting delimited text into
            // tables rather than reading XML.
            setRptResponseMsgType(2);
        }

        public void setVenueCode(string venueCode)
        {
            this.venueCode = venueCode;
        }

        public string getVenueCode()
        {
            return this.venueCode;
        }

        public void setVenueScripCode(string venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }

        public string getVenueScripCode()
        {
            return this.venueScripCode;
        }
    }
}
