/*
 * Builds a report request for one user's profile. The constructor fixes the REPORT_REQUEST message
 * type, the bean name "ReportBean", the GET_USER_PROFILE method and a string response type, so the
 * caller only has to set userCode before calling validate.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages;

using OMSMessagingAPI.Messages.FieldType;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class UserProfileRequest : ReportRequest
    {
        private String userCode;

        public UserProfileRequest() 
        {
                OMSDTOHeader header = new OMSDTOHeader();
                header.setCreationTime(DateTime.Now);
                header.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
                setDTOHeader(header);
                setBeanName("ReportBean");
                setMethodName((int)MethodNamesValues.GET_USER_PROFILE);
                setRptResponseMsgType((int)RptResponseMsgTypeVal.STRING_MESSAGE);     
        }

        public String getUserCode()
        {
            return userCode;
        }

        public void setUserCode(String userCode)
        {
            this.userCode = userCode;
        }
      
        public void validate()
        {
            if (getUserCode() == null)
            {
                    // Only a null userCode is rejected, with code 1223. This throw passes no
                    // message text, and header fields such as the login ID are not checked here.
                    throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.USER_CODE_SHOULD_NOT_BE_NULL),
                            ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }

        }
    }
}
