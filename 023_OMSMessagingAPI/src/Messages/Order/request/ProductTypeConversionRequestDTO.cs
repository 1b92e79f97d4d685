/*
 * Builds the request message for converting a position from one product type to another. The
 * constructor stamps a header with the current local time and the conversion message type. Setters
 * fill the user, venue, security, quantity, product type, channel and buy/sell fields. validate
 * checks the header, then the required strings, then the quantity, then the product types, and
 * throws a FrontEndException at the first failure. The security code, channel and buy/sell fields
 * are not checked by validate.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.FieldType;

namespace OMSMessagingAPI.Messages.Order.Request
{
	public class ProductTypeConversionRequestDTO : OMSDTO
	{
		public ProductTypeConversionRequestDTO()
		{
			OMSDTOHeader header = new OMSDTOHeader();
			// DateTime.Now gives local time, so the creation time follows the host's time zone.
			header.setCreationTime(System.DateTime.Now);
			header.setMessageType(MessageTypes.getMessageType(MessageType.PRODUCTTYPE_CONVERSION_REQUEST));
			this.setDTOHeader(header);
		}
		/// <summary>
		/// Unlike in the cancel request, validate requires this code to be non-null here.
		/// </summary>
		private String orderingUserCode;

		private String enteringUserCode;

		private String venueCode;

		private String securityCode;

		private String venueScripCode;

		/// <summary>
		/// validate rejects only an exact 0, so values such as 0.5 or -3 pass.
		/// </summary>
		private double qty;

		/// <summary>
		/// Both product types must be accepted by ProductType.validType, and the two must differ.
		/// </summary>
		private int toProductType;

		private int fromProductType;

		private int channel;

		private int buySell;

		public String getEnteringUserCode() {
			return enteringUserCode;
		}
		public void setEnteringUserCode(String enteringUserCode) {
			this.enteringUserCode = enteringUserCode;
		}

		public int getFromProductType() {
			return fromProductType;
		}
		public void setFromProductType(int fromProductType) {
			this.fromProductType = fromProductType;
		}

		public String getOrderingUserCode() {
			return orderingUserCode;
		}
		public void setOrderingUserCode(String orderingUserCode) {
			this.orderingUserCode = orderingUserCode;
		}

		public double getQty() {
			return qty;
		}
		public void setQty(double qty) {
			this.qty = qty;
		}

		public String getSecurityCode() {
			return securityCode;
		}
		public void setSecurityCode(String securityCode) {
			this.securityCode = securityCode;
		}

		public int getToProductType() {
			return toProductType;
		}
		public void setToProductType(int toProductType) {
			this.toProductType = toProductType;
		}

		public String getVenueCode() {
			return venueCode;
		}
		public void setVenueCode(String venueCode) {
			this.venueCode = venueCode;
		}

		public String getVenueScripCode() {
			return venueScripCode;
		}
		public void setVenueScripCode(String venueScripCode) {
			this.venueScripCode = venueScripCode;
		}

		public int getChannel() {
			return channel;
		}
		
		public void setChannel(int channel) {
			this.channel = channel;
		}

		public int getBuySell() {
			return buySell;
		}
		
		public void setBuySell(int buySell) {
			this.buySell = buySell;
		}

		public void validate()
		{
			// The creation time is read but not compared against anything.
			getDTOHeader().getCreationTime();
			
			// The constructor sets this from MessageTypes, so it fails only if that lookup yields
			// 0 or the header was replaced.
			if (getDTOHeader().getMessageType() == 0)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
			}
			
			// Each string check rejects only null, so an empty string passes.
			if (getEnteringUserCode() == null)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Entering UserCode Should not be Null");
			}
			if (getVenueCode() == null)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Venuecode Should not be Null");
			}
			if (getVenueScripCode() == null)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_SCRIPECODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Venue Scripcode Should not be Null");
			}
			
			if (getOrderingUserCode() == null)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ORDERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Ordering UserCode Should not be Null");
			}
			// This is an exact floating-point comparison: 0.0 and -0.0 both fail, while a tiny
			// value such as 1e-9 passes.
			if (getQty() == 0)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.QUANTITY_SHOULD_NOT_BE_LESS_THAN_ONE), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Quantity Should not be zero");
			}
			
			// Validation for ToProduct Type
			if (!OMSMessagingAPI.Messages.FieldType.ProductType.validType(this.getToProductType())) {
				// This check runs before the From check, so when both product types are invalid
				// only the To error is reported.
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.INVALID_TO_PRODUCT_TYPE),
						ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
						"Invalid To_ProductType");
						}
			
			// Validation for FromProdutType
			if (!OMSMessagingAPI.Messages.FieldType.ProductType.validType(this.getFromProductType())) {
				// Reached only once the To type has passed.
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.INVALID_FROM_PRODUCT_TYPE),
						ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
						"Invalid From_ProductType");
						}
			
			// Runs only after both types have passed validType, so two equal valid types give the
			// conversion error rather than a type error.
			if (this.getToProductType() == this.getFromProductType()) {
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.INVALID_PRODUCT_TYPE_CONVERSION),
						ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
						"Invalid ProductType Conversion");
			}
			
		}
	}
}
