/*
 * Asks the report service for the details of one order. The constructor stamps an OMSDTOHeader
 * with the local time and the REPORT_REQUEST type, attaches it, and sets "ReportBean" with method
 * number 2 and response type 2. Callers set the transaction ID, leg number and sub unique ID.
 * validate rejects only a transaction ID of 0.
 */
using System;

using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class OrderDetailsRequest : ReportRequest
    {
        private long transID;
        private int legNo;
        private String subLmUniqueID;

        public OrderDetailsRequest()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
            setDTOHeader(dtoHeader);
            setBeanName("ReportBean");
            setMethodName(2);
            setRptResponseMsgType(2);
        }

        public long getTransID()
        {
            return transID;
        }

        public void setTransID(long transID)
        {
            this.transID = transID;
        }

        public int getLegNO()
        {
            return legNo;
        }

        public void setLegNO(int legNo)
        {
            this.legNo = legNo;
        }

        public String getSubLmUniqueID()
        {
            return subLmUniqueID;
        }

        public void setSubLmUniqueID(String subLmUniqueID)
        {
            this.subLmUniqueID = subLmUniqueID;
        }

        public void validate()
        {
            // transID is a long and cannot be null, so its default of 0 stands for unset. Negative
            // IDs, a leg number of 0 and a null subLmUniqueID all pass.
            if (getTransID() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.TRANS_ID_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }
        }        
    }
}
