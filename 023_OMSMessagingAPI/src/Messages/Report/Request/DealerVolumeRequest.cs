/*
 * Builds a dealer-volume report request for one user code. The header carries the report-request
 * message type and the current time. The request is routed through ReportRequest with bean name
 * "ReportBean", method number 8 and response message type 2.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.Report.Request;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class DealerVolumeRequest : ReportRequest
    {
        private String userCode;

        public DealerVolumeRequest() {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes
                    .getMessageType(MessageType.REPORT_REQUEST));

            setDTOHeader(dtoHeader);
            setBeanName("ReportBean");
            setMethodName(8);
            setRptResponseMsgType(2);
        }

        public String getUserCode() {
            return userCode;
        }

        public void setUserCode(String userCode) {
            this.userCode = userCode;
        }

        public void validate()
        {

            // Only null fails, so an empty or blank user code passes. The exception carries a code
            // and a category but no message text.
            if (getUserCode() == null)
            {
                throw new FrontEndException(
                        OMSFrontEndErrorCode
                                .getErrorCode(OMSFrontEndErrorCodes.USER_CODE_NOT_FOUND),
                        ErrorCategory
                                .getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }
        }
    }
}
