/*
 * Builds an RMS security-exposure report request. The constructor attaches a header with the local
 * creation time and the RMS_SECURITYEXPOSURE_REQUEST type, and it fixes the ReportRequest bean
 * name, method number and response message type. The remaining fields are plain get/set pairs. The
 * class has no validate method, so it checks none of its fields itself.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.Report.Request;
namespace OMSMessagingAPI.Messages.RMS.Request
{
    public class SecurityExposureRequestDTO : ReportRequest
    {
        private string securityCode;
        /// <summary>
        /// Hides ReportRequest's productType members, so a value set here is not seen through a
        /// ReportRequest reference. There, getProductType keeps returning the base field, which is
        /// 0 unless set there.
        /// </summary>
        private int productType;
        private string venueCode;
        private string venueScripCode;
        private string orderingUserCode;
        private string series;
        /// <summary>
        /// Defaults to 0 and is stored without a range check, so negative values pass.
        /// </summary>
        private double mtmPercentage;
        private int replyType;
        public SecurityExposureRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.RMS_SECURITYEXPOSURE_REQUEST));
            this.setBeanName("ReportBean");
            // Of the report requests shown, each uses bean name ReportBean and response message
            // type 2; they differ only in the method number.
            this.setMethodName(46);
            this.setRptResponseMsgType(2);
            this.setDTOHeader(dtoHeader);
        }

        public int getReplyType()
        {
            return replyType;
        }
        public void setReplyType(int replyType)
        {
            this.replyType = replyType;
        }

        public double getMtmPercentage() 
        { 
            return this.mtmPercentage; 
        }

        public void setMtmPercentage(double mtmPercentage) 
        { 
            this.mtmPercentage = mtmPercentage; 
        }
        
        public string getSecurityCode() 
        { 
            return this.securityCode; 
        }

        public void setSecurityCode(string securityCode) 
        { 
            this.securityCode = securityCode; 
        }

        public string getSeries() 
        {
            return this.series;
        }

        public void setSeries(string series) 
        { 
            this.series = series; 
        }

        public string getVenueCode() 
        { 
            return this.venueCode;
        }

        public void setVenueCode(string venueCode) 
        { 
            this.venueCode = venueCode;
        }

        public string getOrderingUserCode() 
        {
            return this.orderingUserCode;
        }

        public void setOrderingUserCode(string orderingUserCode) 
        { 
            this.orderingUserCode = orderingUserCode; 
        }

        public string getVenueScripCode() 
        { 
            return this.venueScripCode; 
        }

        public void setVenueScripCode(string venueScripCode) 
        { 
            this.venueScripCode = venueScripCode; 
        }

        public int getProductType() 
        { 
            return this.productType; 
        }

        public void setProductType(int productType) 
        { 
            this.productType = productType; 
        }
    }
}
