/*
 * Builds an RMS portfolio report request on top of ReportRequest. The constructor attaches a
 * header with the local creation time and the RMS_PORTFOLIO_REQUEST type, and it fixes the bean
 * name, method number and response message type. Callers then set the filter fields for the
 * security, contract, client and location, and validate requires only the entering user code. The
 * constructor steps are independent assignments, so their order does not matter.
 */
using System;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.FieldType;
using OMSMessagingAPI.Messages.Report.Request;
namespace OMSMessagingAPI.Messages.RMS.Request
{
    public class PortfolioRequestDTO : ReportRequest
    {
        private string orderingUserCode;
        private string enteringUserCode;
        private string venueCode;
        private string securityCode;
        private string venueScripCode;

        /// <summary>
        /// Nullable so that an absent expiry can be sent as no date at all rather than DateTime's
        /// default value.
        /// </summary>
        private DateTime? expirationDate;

        private string callPut;
        private string style;
        private string instrumentType;
        /// <summary>
        /// A plain double defaulting to 0, so an unset strike cannot be told apart from a strike of
        /// 0.
        /// </summary>
        private double strikePrice;
        private string typeFilter;
        /// <summary>
        /// This field and its get/set pair hide ReportRequest's productType members. A call through
        /// a ReportRequest reference reads the base field instead. For example, setProductType(3)
        /// on this type leaves ((ReportRequest)dto).getProductType() at 0.
        /// </summary>
        private int productType;
        private int segment;
        private string region;
        private string location;
        private string clientType;

        public string getclientType()
        {
            return this.clientType;
        }

        public void setclientType(string ClientType)
        {
            this.clientType = ClientType;
        }

        public string getregion()
        {
            return this.region;
        }

        public void setregion(string Region)
        {
            this.region = Region;
        }

        public string getlocation()
        {
            return this.location;
        }

        public void setlocation(string Location)
        {
            this.location = Location;
        }

        /// <summary>
        /// Independent of clientType; each has its own setter, and neither copies into the other.
        /// </summary>
        private string BoClientType;


        public string getBoClientType()
        {
            return this.BoClientType;
        }

        public void setBoClientType(string BClientType)
        {
            this.BoClientType = BClientType;
        }

        public PortfolioRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.RMS_PORTFOLIO_REQUEST));
            // "ReportBean", 32 and 2 are fixed for this request type. The other ReportRequest
            // fields, such as rows, dates and direction, keep their defaults until set, and the
            // inherited misc5 starts as "ZIP".
            this.setBeanName("ReportBean");
            this.setMethodName(32);
            this.setRptResponseMsgType(2);
            this.setDTOHeader(dtoHeader);
        }

        public string getCallPut() 
        { 
            return this.callPut; 
        }

        public void setCallPut(string callPut) 
        { 
            this.callPut = callPut; 
        }

        public string getOrderingUserCode() 
        { 
            return this.orderingUserCode; 
        }

        public void setOrderingUserCode(string orderingUserCode) 
        { 
            this.orderingUserCode = orderingUserCode; 
        }

        public string getEnteringUserCode() 
        { 
            return this.enteringUserCode; 
        }

        public void setEnteringUserCode(string enteringUserCode) 
        { 
            this.enteringUserCode = enteringUserCode; 
        }

        public DateTime? getExpirationDate() 
        { 
            return this.expirationDate; 
        }

        public void setExpirationDate(DateTime? expirationDate) 
        { 
            this.expirationDate = expirationDate; 
        }

        public string getInstrumentType() 
        { 
            return this.instrumentType; 
        }

        public void setInstrumentType(string instrumentType) 
        { 
            this.instrumentType = instrumentType; 
        }

        public string getSecurityCode() 
        { 
            return this.securityCode; 
        }

        public void setSecurityCode(string securityCode) 
        { 
            this.securityCode = securityCode; 
        }

        public double getStrikePrice() 
        { 
            return this.strikePrice; 
        }

        public void setStrikePrice(double strikePrice) 
        { 
            this.strikePrice = strikePrice; 
        }

        public string getStyle() 
        { 
            return this.style; 
        }

        public void setStyle(string style) 
        { 
            this.style = style; 
        }

        public string getTypeFilter() 
        { 
            return this.typeFilter; 
        }

        public void setTypeFilter(string typeFilter) 
        { 
            this.typeFilter = typeFilter; 
        }

        public string getVenueCode() 
        { 
            return this.venueCode; 
        }

        public void setVenueCode(string venueCode) 
        { 
            this.venueCode = venueCode; 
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

        public int getSegment() 
        { 
            return this.segment; 
        }

        public void setSegment(int segment) 
        { 
            this.segment = segment; 
        }

        /// <summary>
        /// Only a null entering user code is rejected. The ordering user code, venue, filters and
        /// header are not checked, and an empty string passes. The exception carries an error code
        /// and category but no message text, unlike the margin request's checks.
        /// </summary>
        public void validate()
        {            
            if (this.getEnteringUserCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }
            
        }
    }
}
