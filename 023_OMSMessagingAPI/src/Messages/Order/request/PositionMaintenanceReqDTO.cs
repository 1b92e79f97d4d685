/*
 * Builds a position-maintenance request. The constructor stamps the header with the current time
 * and message type code 95. Every setter stores its argument unchanged. validate checks the
 * header, then the required codes, then the three enumerated fields, throwing a FrontEndException
 * at the first failure. Several fields are never read by validate, so any value, including null or
 * zero, passes for them.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.FieldType;

namespace OMSMessagingAPI.Messages.Order.Request
{
	/// <summary>
	/// Summary description for PositionMaintenanceReqDTO.
	/// </summary>
	public class PositionMaintenanceReqDTO : OMSDTO
	{
		
		/// <summary>
		/// Both user codes are checked only against null, so an empty string passes validate.
		/// </summary>
		private string orderingUserCode;
		private string enteringUserCode;
		private string venueCode;
		private string venueScripCode;
		/// <summary>
		/// Quantity is a double, and validate does not check it, so zero, negative or fractional
		/// values pass.
		/// </summary>
		private double qty;
		/// <summary>
		/// The int default of 0 is rejected by validate as REQUEST_TYPE_NOT_FOUND, so
		/// setRequestType must be called with a nonzero value. No upper range is checked.
		/// </summary>
		private int requestType;
		/// <summary>
		/// Market phase, order type, order source, custodian ID, pro/client, remarks and request ID
		/// are not checked by validate.
		/// </summary>
		private int mktPhaseCD;      
		private int channel;
		/// <summary>
		/// Buy/sell defaults to 0 until it is set. BuySell.validType decides whether that is
		/// accepted.
		/// </summary>
		private int buySell;      
		private int productType;      
		private string custodianID;      
		private int orderType;
		private int orderSource;
		private string proClient;
		private string remarks;
		/// <summary>
		/// The request ID is a long and is stored without any check.
		/// </summary>
		private long requestID;

    public PositionMaintenanceReqDTO()
		{
			// Every instance gets a header with type 95 before any setter runs. The login ID must
			// be set on the header by the caller.
			OMSDTOHeader omsdtoheader = new OMSDTOHeader();
			omsdtoheader.setCreationTime(System.DateTime.Now);
    	omsdtoheader.setMessageType(MessageTypes.getMessageType(MessageType.POS_MAINTENANCE_REQ));
			setDTOHeader(omsdtoheader);

		}

		public int getChannel()
		{
			return channel;
		}
		public void setChannel(int channel)
		{
			this.channel = channel;
		}

		public string getCustodianID()
		{
			return custodianID;
		}
		/// <summary>
		/// String and string are the same type in C#, so these setters take ordinary strings.
		/// </summary>
		public void setCustodianID(String custodianID)
		{
			this.custodianID = custodianID;
		}

		public string getEnteringUserCode()
		{
			return enteringUserCode;
		}
		public void setEnteringUserCode(String enteringUserCode)
		{
			this.enteringUserCode = enteringUserCode;
		}

		public int getOrderSource()
		{
			return orderSource;
		}
		public void setOrderSource(int orderSource)
		{
			this.orderSource = orderSource;
		}

		public string getOrderingUserCode()
		{
			return orderingUserCode;
		}
		public void setOrderingUserCode(String orderingUserCode)
		{
			this.orderingUserCode = orderingUserCode;
		}

		public string getProClient()
		{
			return proClient;
		}
		public void setProClient(String proClient)
		{
			this.proClient = proClient;
		}

		public double getQty()
		{
			return qty;
		}
		public void setQty(double qty)
		{
			this.qty = qty;
		}

		public string getRemarks()
		{
			return remarks;
		}
		public void setRemarks(String remarks)
		{
			this.remarks = remarks;
		}

		public int getRequestType()
		{
			return requestType;
		}
		public void setRequestType(int requestType)
		{
			this.requestType = requestType;
		}

		public string getVenueCode()
		{
			return venueCode;
		}
		public void setVenueCode(String venueCode)
		{
			this.venueCode = venueCode;
		}

		public string getVenueScripCode()
		{
			return venueScripCode;
		}
		public void setVenueScripCode(String venueScripCode)
		{
			this.venueScripCode = venueScripCode;
		}

		public int getMktPhaseCD()
		{
			return mktPhaseCD;
		}
		public void setMktPhaseCD(int mktPhaseCD)
		{
			this.mktPhaseCD = mktPhaseCD;
		}

		public int getOrderType()
		{
			return orderType;
		}
		public void setOrderType(int orderType)
		{
			this.orderType = orderType;
		}

		public int getBuySell()
		{
			return buySell;
		}
		public void setBuySell(int buySell)
		{
			this.buySell = buySell;
		}

		public int getProductType()
		{
			return productType;
		}
		public void setProductType(int productType)
		{
			this.productType = productType;
		}
		public long getRequestID()
		{
			return requestID;
		}
		public void setRequestID(long requestID)
		{
			this.requestID = requestID;
		}

		

		public void validate()
		{
			DateTime creationTime = getDTOHeader().getCreationTime();
			// The order of the checks decides which error is reported when several fields are
			// missing. The login ID is checked first, then the message type, entering user,
			// ordering user, venue, scrip, request type, channel, buy/sell and product type.
			if(getDTOHeader().getLoginID()==null){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
					"Login ID Should not be Null");
			}

			// The constructor sets 95, so this check fails only if the header was replaced with
			// one whose type is 0.
			if(getDTOHeader().getMessageType()==0){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
					"Message ID Should not be Null");
			}
				

			// From this check on, errors use the FRONT_END_VALIDATION_EXCEPTION category instead
			// of the FRONT_END_EXCEPTION used by the two header checks.
			if(getEnteringUserCode()==null){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
					"Entering UserCode Should not be Null");
			}
			
			if(getOrderingUserCode()==null){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ORDERING_USER_CODE_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
					"Ordering UserCode Should not be Null");
			}

			if(getVenueCode()==null){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_CODE_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
					"Venuecode Should not be Null");
			}

			if(getVenueScripCode()==null){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_SCRIPECODE_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
					"VenueScripCode Should not be Null");
			}

			

			// This is a plain zero check rather than an enum lookup. For example, a request type
			// of 7 passes here even if 7 means nothing to the receiver.
			if(getRequestType()== 0 ){
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.REQUEST_TYPE_NOT_FOUND),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
					"Request Type not found");
			}

			// The channel, buy/sell and product type checks each defer to their FieldType class's
			// validType. Which integers they accept is defined there, not here.
			if(!Channel.validType(getChannel()))
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.CHANNEL_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
					"Invalid Channel");
			}

			if(!BuySell.validType(getBuySell()))
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.BUY_SELL_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
					"Invalid Buy or Sell Value");
			}

			// When product type is the only invalid field, this is the error raised, because all
			// earlier checks have passed.
			if(!ProductType.validType(getProductType()))
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.PRODUCT_TYPE_SHOULD_NOT_BE_NULL),
					ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
					"Invalid Product Type");
			}
		}
	}
}
