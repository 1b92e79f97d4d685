/*
 * Carries a margin-calculation request. The constructor stamps a new header with the local
 * creation time and the MARGIN_CALCULATE_REQUEST message type, and it starts an empty leg list.
 * Callers then fill the fields through the setters, and validate checks the mandatory ones before
 * the request goes on. Validation stops at the first failing check, so only one FrontEndException
 * is raised even when several fields are missing.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.Order;
using System.Collections.Generic;
namespace OMSMessagingAPI.Messages.AS.Request
{
    public class MarginCalculateRequestDTO : OMSDTO
    {
        /// <summary>
        /// Starts as an empty list from the constructor. setOrderLegs replaces the reference
        /// outright, so passing null leaves getOrderLegs returning null.
        /// </summary>
        private List<RepeatingType> orderLegs;
        private string userCode;
        private string venueCode;
        private int productType;
        private string typeFilter;
        private int requestType;
        private double marginPct;
        private int flag;

        public MarginCalculateRequestDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.MARGIN_CALCULATE_REQUEST));
            this.setDTOHeader(dtoHeader);
            this.orderLegs = new List<RepeatingType>();
        }

        public int getFlag() 
        { 
            return this.flag; 
        }

        public void setFlag(int flag) 
        { 
            this.flag = flag; 
        }

        public double getMarginPct() 
        { 
            return this.marginPct; 
        }

        public void setMarginPct(double marginPct) 
        { 
            this.marginPct = marginPct; 
        }

        public int getRequestType() 
        { 
            return this.requestType; 
        }

        public void setRequestType(int requestType) 
        { 
            this.requestType = requestType; 
        }

        public string getTypeFilter() 
        { 
            return this.typeFilter; 
        }

        public void setTypeFilter(string typeFilter) 
        { 
            this.typeFilter = typeFilter; 
        }

        public string getUserCode() 
        { 
            return this.userCode; 
        }

        public void setUserCode(string userCode) 
        { 
            this.userCode = userCode; 
        }

        public int getProductType() 
        { 
            return this.productType; 
        }

        public void setProductType(int productType) 
        { 
            this.productType = productType; 
        }

        /// <summary>
        /// Returns the stored list itself, so legs added to the result become part of this request
        /// without calling setOrderLegs.
        /// </summary>
        public List<RepeatingType> getOrderLegs() 
        { 
            return this.orderLegs; 
        }

        public void setOrderLegs(List<RepeatingType> orderLegs)
        { 
            this.orderLegs = orderLegs; 
        }

        public string getVenueCode() 
        { 
            return this.venueCode; 
        }

        public void setVenueCode(string venueCode) 
        { 
            this.venueCode = venueCode; 
        }

        /// <summary>
        /// Checks run in a fixed order: login ID, message type, user code, then venue code. For the
        /// strings only null is rejected, so an empty user or venue code passes. The constructor
        /// sets no login ID, so one must be placed on the header first or the first check throws.
        /// productType, typeFilter, requestType, marginPct, flag and the legs are not checked, so
        /// unset ones go out as 0 or null.
        /// </summary>
        public void validate()
        {
            if (this.getDTOHeader().getLoginID() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Login ID Should not be Null");
            }
            // A message type of 0 counts as unset. The constructor's value fails here only if
            // getMessageType yielded 0 or the header was replaced.
            if (this.getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
            }
            if (this.getUserCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.USER_CODE_NOT_FOUND), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Ordering User ID Should not be Null");
            }
            if (this.getVenueCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Venuecode Should not be Null");
            }
        }
    }
}
