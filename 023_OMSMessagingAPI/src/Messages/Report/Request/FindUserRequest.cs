/*
 * Report request carrying user name, city, state, phone, email and address strings. The
 * constructor fixes the header and routing values, and callers set the remaining fields, which
 * stay null otherwise.
 */
using System;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class FindUserRequest : ReportRequest
    {
        String userName;
        String city;
        String state;
        String phoneno;
        String emailID;
        String address;
        public FindUserRequest()
        {
            // Builds a new header stamped with local time and the REPORT_REQUEST type; method
            // number 13 and response type 2 differ from TradeSummaryRequest, which uses 4 and 1
            // under the same bean name.
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
            setDTOHeader(dtoHeader);
            setBeanName("ReportBean");
            setMethodName(13);
            setRptResponseMsgType(2);
        }
        public String getUserName()
        {
            return userName;
        }
        public void setUserName(String userName)
        {
            this.userName = userName;
        }

        public String getCity()
        {
            return city;
        }

        public void setCity(String city)
        {
            this.city = city;
        }

        public String getState()
        {
            return state;
        }

        public void setState(String state)
        {
            this.state = state;
        }

        public String getPhoneno()
        {
            return phoneno;
        }

        public void setPhoneno(String phoneno)
        {
            this.phoneno = phoneno;
        }

        public String getEmailID()
        {
            return emailID;
        }

        /// <summary>
        /// The setter is spelled setEmailid while the getter is getEmailID; both touch the same
        /// field.
        /// </summary>
        public void setEmailid(String emailID)
        {
            this.emailID = emailID;
        }

        public String getAddress()
        {
            return address;
        }

        public void setAddress(String address)
        {
            this.address = address;
        }
    }
}
