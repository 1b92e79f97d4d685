/*
 * Adds report paging and routing fields to OMSDTO as plain get/set pairs: app, row count, row
 * position, direction, date range, role, bean and method. Its constructor attaches no header, so
 * subclasses such as the portfolio and exposure requests create one and fix the bean name, method
 * and response type themselves.
 */
using System;
namespace OMSMessagingAPI.Messages.Report.Request
{
    public class ReportRequest : OMSDTO
    {
        private int app;
        private int noOfRows;
        private string requestType;
        private string beanName;
        private int methodName;
        private bool initRequest;
        /// <summary>
        /// rowNo, direction and noOfRows default to 0 and are stored without checks, so negative
        /// values are accepted.
        /// </summary>
        private int rowNo;
        private int direction;
        private int rptResponseMsgType;
        /// <summary>
        /// Nullable so that either end of the date range can be left open; both start null.
        /// </summary>
        private DateTime? fromDate;
        private DateTime? toDate;
        private string RoleID;
        /// <summary>
        /// Starts as "ZIP". These misc5 members hide OMSDTO's, so code holding an OMSDTO reference
        /// reads and writes the base field, which starts null. For example, setMisc5 through OMSDTO
        /// leaves getMisc5 here at "ZIP".
        /// </summary>
        private string misc5 = "ZIP";
        /// <summary>
        /// Subclasses that declare their own productType members hide these. For them this field
        /// stays 0 unless set through a ReportRequest reference.
        /// </summary>
        private int productType;
        public ReportRequest()
        {

        }

        public string getRequestType() { return requestType; }

        public void setRequestType(string requestType) { this.requestType = requestType; }

        public string getBeanName() { return beanName; }

        public void setBeanName(string beanName) { this.beanName = beanName; }

        public int getMethodName() { return methodName; }

        public void setMethodName(int methodName) { this.methodName = methodName; }

        public int getProductType() { return productType; }

        public void setProductType(int productType) { this.productType = productType; }

        public int getApp()
        {
            return app;
        }
        public void setApp(int app)
        {
            this.app = app;
        }
        public int getNoOfRows()
        {
            return noOfRows;
        }
        public void setNoOfRows(int noOfRows)
        {
            this.noOfRows = noOfRows;
        }
        public bool getInitRequest()
        {
            return initRequest;
        }
        public void setInitRequest(bool initRequest)
        {
            this.initRequest = initRequest;
        }
        public int getRowNo()
        {
            return rowNo;
        }
        public void setRowNo(int rowNo)
        {
            this.rowNo = rowNo;
        }
        public int getDirection()
        {
            return direction;
        }
        public void setDirection(int direction)
        {
            this.direction = direction;
        }
        public int getRptResponseMsgType()
        {
            return rptResponseMsgType;
        }
        public void setRptResponseMsgType(int rptResponseMsgType)
        {
            this.rptResponseMsgType = rptResponseMsgType;
        }
        public DateTime? getFromDate()
        {
            return fromDate;
        }
        public void setFromDate(DateTime? fromDate)
        {
            this.fromDate = fromDate;
        }
        public DateTime? getToDate()
        {
            return toDate;
        }
        public void setToDate(DateTime? toDate)
        {
            this.toDate = toDate;
        }

        public string getRoleID()
        {
            return RoleID;
        }
        public void setRoleID(string roleID)
        {
            this.RoleID = roleID;
        }
        public string getMisc5()
        {
            return this.misc5;
        }
        public void setMisc5(string misc5)
        {
            this.misc5 = misc5;
        }
    }
}
