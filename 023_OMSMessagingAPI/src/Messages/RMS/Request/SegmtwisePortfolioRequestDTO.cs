/*
 * Requests a segment-wise portfolio report. The constructor stamps an OMSDTOHeader with the local
 * time and the RMS_SEGMT_PORTFOLIO_REQUEST type. It sets "ReportBean" with method number 42 and
 * response type 2 on the ReportRequest base, then attaches the header. The rest are plain
 * accessors for the user codes, segment and client attributes, and there is no validation.
 */
using System;

using OMSMessagingAPI.Messages.Report.Request;

namespace OMSMessagingAPI.Messages.RMS.Request
{
    public class SegmtwisePortfolioRequestDTO : ReportRequest
    {
        private String orderingUserCode;
        private String enteringUserCode;
        private int segment;
        /// <summary>
        /// ClientType, Region and Location are fields with capitalised names that the setters below
        /// reuse as parameter names.
        /// </summary>
        private String ClientType;
        private String Region;
        private String Location;
        private String BoClientType;

        public SegmtwisePortfolioRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.RMS_SEGMT_PORTFOLIO_REQUEST));
            setBeanName("ReportBean");
            setMethodName(42);
            setRptResponseMsgType(2);
            setDTOHeader(dtoHeader);
        }
        public String getBoClientType()
        {
            return BoClientType;
        }
        /// <summary>
        /// The parameter is BClientType, not BoClientType, so this assignment reaches the field
        /// without this.
        /// </summary>
        public void setBoClientType(String BClientType)
        {
            BoClientType = BClientType;
        }
        public String getClientType()
        {
            return ClientType;
        }
        public void setClientType(String ClientType)
        {
            // The parameter shadows the field of the same name, so this is required here. Without
            // it, the line assigns the parameter to itself and the field stays null.
            this.ClientType = ClientType;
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

        public String getRegion()
        {
            return Region;
        }

        public void setRegion(String Region)
        {
            this.Region = Region;
        }

        public String getLocation()
        {
            return Location;
        }

        public void setLocation(String Location)
        {
            this.Location = Location;
        }

        public int getSegment()
        {
            return segment;
        }

        public void setSegment(int segment)
        {
            this.segment = segment;
        }
    }
}
