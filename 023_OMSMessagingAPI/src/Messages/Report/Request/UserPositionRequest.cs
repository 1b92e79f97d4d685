/*
 * Builds a user position report request on top of ReportRequest. Each constructor sets the header
 * with the current local time and the REPORT_REQUEST message type, the bean name "ReportBean", a
 * method number and response message type 1. Filter fields are then set through the accessors.
 * validate requires only a user code and a venue code.
 */
using System;

using  OMSMessagingAPI.Messages;
using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Messages.Report.Request
{
	public class UserPositionRequest : ReportRequest
	{

		private String enteringUserCode;
		private String userCode;
		private String venueCode;
		private String securityCode;
		private String venueScripCode;
		/// <summary>
		/// Nullable, so an unset expiration stays null and can be told apart from a real date.
		/// strikePrice, by contrast, is a non-nullable Double and reads 0 when unset.
		/// </summary>
		private DateTime? expirationDate;
		private String callPut;
		private String style;
		private String instrumentType;
		private Double strikePrice;
		private String typeFilter;

		/// <summary>
		/// Selects method number 29.
		/// </summary>
		public UserPositionRequest()
		{
			OMSDTOHeader header = new OMSDTOHeader();
			header.setCreationTime(DateTime.Now);
			header.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
			setDTOHeader(header);
			setBeanName("ReportBean");
			setMethodName(29);
			setRptResponseMsgType(1);
		}

		/// <summary>
		/// Differs from the parameterless constructor only in passing method number 5. The bool
		/// argument is never read, so true and false both select 5.
		/// </summary>
		public UserPositionRequest(bool Online_portfolio)
		{
			OMSDTOHeader header = new OMSDTOHeader();
			header.setCreationTime(DateTime.Now);
			header.setMessageType(MessageTypes.getMessageType(MessageType.REPORT_REQUEST));
			setDTOHeader(header);
			setBeanName("ReportBean");
			setMethodName(5);			
			setRptResponseMsgType(1);
		}

		/// <summary>
		/// The accessors below store and return values as given. Null filters stay null and are not
		/// checked.
		/// </summary>
		public String getEnteringUserCode()
		{
			return enteringUserCode;
		}

		public void setEnteringUserCode(String enteringUserCode)
		{
			this.enteringUserCode = enteringUserCode;
		}


		public String getUserCode()
		{
			return userCode;
		}

		public void setUserCode(String userCode)
		{
			this.userCode = userCode;
		}

		public String getVenueCode()
		{
			return venueCode;
		}

		public void setVenueCode(String venueCode)
		{
			this.venueCode = venueCode;
		}

		public String getSecurityCode()
		{
			return securityCode;
		}

		public void setSecurityCode(String securityCode)
		{
			this.securityCode = securityCode;
		}

		public String getVenueScripCode()
		{
			return venueScripCode;
		}

		public void setVenueScripCode(String venueScripCode)
		{
			this.venueScripCode = venueScripCode;
		}

		public DateTime? getExpirationDate()
		{
			return expirationDate;
		}

		public void setExpirationDate(DateTime? expirationDate)
		{
			this.expirationDate = expirationDate;
		}

		public String getCallPut()
		{
			return callPut;
		}

		public void setCallPut(String callPut)
		{
			this.callPut = callPut;
		}
		public String getStyle()
		{
			return style;
		}

		public void setStyle(String style)
		{
			this.style = style;
		}

		public String getInstrumentType()
		{
			return instrumentType;
		}

		public void setInstrumentType(String instrumentType)
		{
			this.instrumentType = instrumentType;
		}

		public Double getStrikePrice()
		{
			return strikePrice;
		}

		public void setStrikePrice(Double strikePrice)
		{
			this.strikePrice = strikePrice;
		}
		public String getTypeFilter()
		{
			return typeFilter;
		}

		public void setTypeFilter(String typeFilter)
		{
			this.typeFilter = typeFilter;
		}

		/// <summary>
		/// userCode must be non-null, then venueCode must be non-null, and the first failure
		/// throws. The user code error carries no message text and uses FRONT_END_EXCEPTION, while
		/// the venue code error uses REPORT_VALIDATE_EXCEPTION. enteringUserCode and the instrument
		/// filters are not checked.
		/// </summary>
		public void validate()
		{
			if (getUserCode() == null)
			{
				throw new OMSMessagingAPI.Exceptions.FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
			}

			if (getVenueCode() == null)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.REPORT_VALIDATE_EXCEPTION), "Invalid Product Types");
			}
		}
	}
}
