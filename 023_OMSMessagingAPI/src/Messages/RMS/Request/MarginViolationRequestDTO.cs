using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.Report.Request;

namespace OMSMessagingAPI.Messages.RMS.Request
{
    /// <summary>
    /// Margin-violation report request. Only the entering user code is required, and the ordering
    /// user code may be left null.
    /// </summary>
    public class MarginViolationRequestDTO : ReportRequest
    {
        private String enteringUserCode;
        private String orderingUserCode;
        private String region;
        private String location;
        private String clientType;
        private int segment;
        /// <summary>
        /// Nullable Double, so an unset percentage is left out of the mapped message instead of
        /// being sent as 0.
        /// </summary>
        private Double mtmPercentage;
        private String BoClientType;
        private int productType;

        /// <summary>
        /// Constructor for MarginViolationRequestDTO
        /// </summary>
        public MarginViolationRequestDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            header.setCreationTime(DateTime.Now);
            // Sets the RMS_MARGIN_VIOLATION_REQUEST type. That type has no entry in the mapper's
            // DTOStore, so an arriving message of this type can't be built into an object by
            // mapToDTO.
            header.setMessageType(MessageTypes.getMessageType(MessageType.RMS_MARGIN_VIOLATION_REQUEST));

            setBeanName("ReportBean");
            // Method 40 on ReportBean chooses the margin-violation report, and response type 2
            // matches the order-book request.
            setMethodName(40);
            setRptResponseMsgType(2);
            setDTOHeader(header);
        }

        public String getBoClientType()
        {
            return BoClientType;
        }
        public void setBoClientType(String BClientType)
        {
            this.BoClientType = BClientType;
        }

        public Double getMtmPercentage()
        {
            return mtmPercentage;
        }
        public void setMtmPercentage(Double MtmPercentage)
        {
            mtmPercentage = MtmPercentage;
        }

        /// <summary>
        /// This will get clientType for margin violation request
        /// </summary>
        /// <returns> it will return a System.String</returns>
        public String getClientType()
        {
            return clientType;
        }



        /// <summary>
        /// This will set clientType for margin violation request
        /// </summary>
        public void setClientType(String clientType)
        {
            this.clientType = clientType;
        }
        /// <summary>
        /// This method will get enteringUserCode.
        /// </summary>
        /// <returns>
        /// It will return a System.String which is EnteringUserCode.
        /// </returns>
        public String getEnteringUserCode()
        {
            return enteringUserCode;
        }
        /// <summary>
        /// This method will set enteringUserCode
        /// </summary>
        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }
        /// <summary>
        /// This method will get OrderingUserCode.
        /// </summary>
        /// <returns>
        /// It will return a System.String which is OrderingUserCode.
        /// </returns>
        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }
        /// <summary>
        /// This method will set OrderingUserCode
        /// </summary>
        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }

        /// <summary>
        /// This will get Segment
        /// </summary>
        /// <returns>
        ///  It will return an Integer i.e the Segment
        /// </returns>
        public int getSegment()
        {
            return segment;
        }

        /// <summary>
        /// This will set Segment
        /// </summary>
        public void setSegment(int segment)
        {
            this.segment = segment;
        }

        /// <summary>
        /// This will get product type
        /// </summary>
        /// <returns>
        ///  It will return an Integer i.e the product Type
        /// </returns>
        public int getProductType()
        {
            return productType;
        }

        /// <summary>
        /// This will set product type
        /// </summary>
        public void setProductType(int productType)
        {
            this.productType = productType;
        }

        /// <summary>
        /// This will get Region
        /// </summary>
        /// <returns>
        /// It will return a System.String which is the Region
        /// </returns>
        public String getRegion()
        {
            return region;
        }

        /// <summary>
        /// This will set Region
        /// </summary>
        public void setRegion(String region)
        {
            this.region = region;
        }

        /// <summary>
        /// This will get Location
        /// </summary>
        /// <returns>
        /// It will return a System.String which is the Location
        /// </returns>
        public String getLocation()
        {
            return location;
        }

        /// <summary>
        /// This will set Location
        /// </summary>
        public void setLocation(String location)
        {
            this.location = location;
        }

        /// <summary>
        /// This method will validate EnteringUserCode
        /// </summary>
        public void validate()
        {
            // This is the only required field. An empty string passes the check but is then left
            // out when the request is mapped.
            if (getEnteringUserCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }
        }
    }
}
