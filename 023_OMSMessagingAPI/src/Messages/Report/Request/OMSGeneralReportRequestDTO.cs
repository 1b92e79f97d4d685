/*
 * Builds a general report request whose one added field is a free-form report string. The
 * constructor attaches a header stamped with the local time and GET_GENERAL_REPORT_REQUEST, and it
 * sets the fixed ReportRequest routing values.
 */
using System;
using OMSMessagingAPI.Messages;
namespace OMSMessagingAPI.Messages.Report.Request
{
    public class OMSGeneralReportRequestDTO : ReportRequest
    {
        private string generalReportStr;

        public OMSGeneralReportRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.GET_GENERAL_REPORT_REQUEST));
            this.setDTOHeader(dtoHeader);
            this.setBeanName("ReportBean");
            this.setMethodName(45);
            this.setRptResponseMsgType(2);
        }

        public string getGeneralReportStr()
        {
            return this.generalReportStr;
        }

        /// <summary>
        /// Stored unparsed; null is kept as is.
        /// </summary>
        public void setGeneralReportStr(string generalReportStr)
        {
            this.generalReportStr = generalReportStr;
        }
    }
}
