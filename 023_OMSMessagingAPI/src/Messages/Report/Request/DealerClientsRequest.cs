/*
 * Builds a report request keyed by one user code. The constructor sets up the header and the
 * report routing values (bean name, method 7, response type 2), and validate rejects a null user
 * code.
 */
using System;
using OMSMessagingAPI;

using OMSMessagingAPI.Messages.Order;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Util;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class DealerClientsRequest : ReportRequest
    {

        private string userCode;



        public DealerClientsRequest()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
            setDTOHeader(dtoHeader);
            setBeanName("ReportBean");
            setMethodName(7);
            setRptResponseMsgType(2);
        }

        public string getUserCode()
        {
            return userCode;
        }

        public void setUserCode(string userCode)
        {
            this.userCode = userCode;
        }


        public void validate()
        {


            // Only null fails this check; an empty string passes, and the error is raised without
            // message text.
            if (getUserCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.USER_CODE_NOT_FOUND), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));

            }


        }

    }
}
