/*
 * Builds the request message for cancelling a product type conversion. The constructor stamps a
 * new header with the current local time and the cancel message type. Setters fill the request ID
 * and the user and venue codes. validate then throws a FrontEndException at the first failed
 * check, so a caller sees one error per call. Only the message type, entering user code and
 * request ID are checked, so the ordering user and venue codes may stay null.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.FieldType;

namespace OMSMessagingAPI.Messages.Order.Request
{
	public class ProductTypeConversionCancelRequestDTO : OMSDTO 
	{
		public ProductTypeConversionCancelRequestDTO() 
		{
			OMSDTOHeader header = new OMSDTOHeader();
			// DateTime.Now gives local time, so the stamp follows the host's time zone.
			header.setCreationTime(System.DateTime.Now);
			header.setMessageType(MessageTypes.getMessageType(MessageType.PRODUCTTYPE_CONVERSION_CANCEL_REQUEST));
			this.setDTOHeader(header);
		}
		
		/// <summary>
		/// The default 0 counts as missing in validate, so a valid request needs a nonzero ID;
		/// negative IDs pass.
		/// </summary>
		private long requestID;

		private String orderingUserCode;

		private String enteringUserCode;

		private String venueCode;

		public String getEnteringUserCode() {
			return enteringUserCode;
		}
		
		public void setEnteringUserCode(String enteringUserCode) {
			this.enteringUserCode = enteringUserCode;
		}

		public String getOrderingUserCode() {
			return orderingUserCode;
		}
		
		public void setOrderingUserCode(String orderingUserCode) {
			this.orderingUserCode = orderingUserCode;
		}
		
		public long getRequestID() {
			return requestID;
		}
		
		public void setRequestID(long requestID) {
			this.requestID = requestID;
		}
		
		public String getVenueCode() {
			return venueCode;
		}
		
		public void setVenueCode(String venueCode) {
			this.venueCode = venueCode;
		}

		public void validate()
		{
			// The creation time is read here but not compared against anything.
			getDTOHeader().getCreationTime();
			
			// The constructor sets the type from MessageTypes, so this fails only if that lookup
			// yields 0 or the header was replaced afterwards.
			if (getDTOHeader().getMessageType() == 0)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
			}
			
			// Only null is rejected; an empty string passes. Because this check runs before the ID
			// check, a request missing both reports the user code error.
			if (getEnteringUserCode() == null)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Entering UserCode Should not be Null");
			}
			if (getRequestID() == 0)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.REQUEST_ID_NOT_FOUND), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Request ID Should not be Null");
			}
		}
	}
}
