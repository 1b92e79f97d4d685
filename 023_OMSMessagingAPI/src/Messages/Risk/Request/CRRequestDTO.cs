/*
 * Credit request DTO built on OMSDTO, carrying ordering and entering user codes, the cRRequest
 * string, remarks, location and region. The constructor attaches a header, and callers set the
 * rest.
 */
using System;

namespace OMSMessagingAPI.Messages.Risk.Request
{
    public class CRRequestDTO : OMSDTO
    {
        /// <summary>
        /// All six strings stay null until set, and nothing in this class requires either user
        /// code.
        /// </summary>
        String orderingUserCode;
        String enteringUserCode;
        String cRRequest;
        String remarks;
        String location;
        String region;
        public CRRequestDTO()
        {
            // The header gets local creation time and the CREDIT_REQUEST type; unlike the report
            // requests, no bean name or method number is set.
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.CREDIT_REQUEST));
            setDTOHeader(dtoHeader);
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

        public String getCRRequest()
        {
            return cRRequest;
        }

        /// <summary>
        /// Stores the string as given, with no trimming or length check.
        /// </summary>
        public void setCRRequest(String cRRequest)
        {
            this.cRRequest = cRRequest;
        }

        public String getRemarks()
        {
            return remarks;
        }

        public void setRemarks(String remarks)
        {
            this.remarks = remarks;
        }

        public String getLocation()
        {
            return location;
        }

        public void setLocation(String location)
        {
            this.location = location;
        }

        public String getRegion()
        {
            return region;
        }

        public void setRegion(String region)
        {
            this.region = region;
        }
    }
}
