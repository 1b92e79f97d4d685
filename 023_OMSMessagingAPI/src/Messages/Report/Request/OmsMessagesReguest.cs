/*
 * Builds a report request for a user's messages within a serial-number range. The header carries
 * the serial-number report message type, and the request is routed through ReportRequest with bean
 * name "ReportBean", method number 9 and response message type 3. Callers set the user code, the
 * from and to serial numbers and a one-touch order value. validate() checks only the user code.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.Report.Request;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class OmsMessagesReguest : ReportRequest
    {
        private String userCode;
        /// <summary>
        /// Both bounds are longs that default to 0 and are stored as given; validate() does not
        /// compare them.
        /// </summary>
        private long fromSerialNo;
        private long toSerialNo;
        /// <summary>
        /// A raw int; OneTouch.validType is not applied here.
        /// </summary>
        private int oneTouchOrder;

        public OmsMessagesReguest() {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes
                    .getMessageType(MessageType.REPORT_SLNO_REQUEST));

            setDTOHeader(dtoHeader);
            setBeanName("ReportBean");
            setMethodName(9);
            setRptResponseMsgType(3);
        }

        public String getUserCode() {
            return userCode;
        }

        public void setUserCode(String userCode) {
            this.userCode = userCode;
        }

        public long getFromSerialNo() {
            return fromSerialNo;
        }

        public void setFromSerialNo(long fromSerialNo) {
            this.fromSerialNo = fromSerialNo;
        }

        public long getToSerialNo() {
            return toSerialNo;
        }

        public void setToSerialNo(long toSerialNo) {
            this.toSerialNo = toSerialNo;
        }

        public int getOneTouchOrder() {
            return oneTouchOrder;
        }

        public void setOneTouchOrder(int oneTouchOrder) {
            this.oneTouchOrder = oneTouchOrder;
        }

        public void validate()
        {
            // Rejects only null, so an empty user code passes.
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
