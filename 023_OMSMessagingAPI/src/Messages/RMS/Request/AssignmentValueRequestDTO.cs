/*
 * Builds an assignment-value report request. The header carries the RMS assignment-value message
 * type, and the ReportRequest fields route the request with bean name "ReportBean", method number
 * 48 and response message type 2. Callers set the entering and ordering user codes; validate()
 * requires only the entering one.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.Report.Request;

namespace OMSMessagingAPI.Messages.RMS.Request
{
    public class AssignmentValueRequestDTO : ReportRequest
    {
        private String enteringUserCode;
        private String orderingUserCode;

        public AssignmentValueRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes
                    .getMessageType(MessageType.RMS_ASSIGNMENTVALUE_REQUEST));

            setBeanName("ReportBean");
            setMethodName(48);
            setRptResponseMsgType(2);

            setDTOHeader(dtoHeader);
        }


        public String getEnteringUserCode()
        {
            return enteringUserCode;
        }


        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }


        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }


        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }

        public void validate()
        {
            // Reads the field directly and rejects only null, so an empty string passes; the
            // ordering user code is not checked.
            if (enteringUserCode == null)
            {
                // Uses the two-argument FrontEndException, so no message text is supplied.
                throw new FrontEndException(
                         OMSFrontEndErrorCode
                                 .getErrorCode(OMSFrontEndErrorCodes.USER_CODE_SHOULD_NOT_BE_NULL),
                         ErrorCategory
                                 .getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }

        }
    }
}
