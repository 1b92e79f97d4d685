using System;
using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Messages.Report.Request
{
	/// <summary>
	/// Order-book report request. The constructor fixes the bean, method number and response type
	/// that go with this report.
	/// </summary>
	public class OrderBookRequest : ReportRequest
	{
		private String enteringUserCode;
		private String orderingUserCode;
		private String venueCode;
		private String securityCode;
		private int orderStatus;
		private int channel;
		private int buySell;
		private String venueScripCode;
		private DateTime? expirationDate;
		private String callPut;
		private String style;
		private String instrumentType;
		private double strikePrice;
		private String tifCD;
		private String otrDealer;

        private int groupID;

		/// <summary>
		/// Constructor for Order Book.
		/// </summary>
		public OrderBookRequest()
		{
			// The header must be set in the constructor so that mapping finds REPORT_REQUEST at
			// the header's message-type slot when the request is sent.
			OMSDTOHeader header = new OMSDTOHeader();
			header.setCreationTime(DateTime.Now);
			header.setMessageType( MessageTypes.getMessageType( MessageType.REPORT_REQUEST ) );
			
			setDTOHeader(header);
			setBeanName("ReportBean");
			// Method 1 and response type 2 choose the order-book routine inside ReportBean. The
			// margin violation request uses method 40 with the same bean.
			setMethodName(1);
			setRptResponseMsgType(2);
		}

		/// <summary>
		/// This method is used to get entering user code.
		/// </summary>
		/// <returns>
		/// This returns entering user code.
		/// </returns>
		public String getEnteringUserCode()
		{
			return this.enteringUserCode;
		}

		/// <summary>
		/// This method is used to set entering user code.
		/// </summary>
		/// <param name='enteringUserCode'>
		/// This is the input parameter to set entering user code.
		/// </param>
		public void setEnteringUserCode(String enteringUserCode)
		{
			this.enteringUserCode=enteringUserCode;
		}

		/// <summary>
		/// This method is used to get ordering user code.
		/// </summary>
		/// <returns>
		/// This returns ordering user code.
		/// </returns>
		public String getOrderingUserCode()
		{
			return this.orderingUserCode;
		}

		/// <summary>
		/// This method is used to set ordering user code.
		/// </summary>
		/// <param name='orderingUserCode'>
		/// This is the input parameter to set ordering user code.
		/// </param>
		public void setOrderingUserCode(String orderingUserCode)
		{
			this.orderingUserCode=orderingUserCode;
		}

		/// <summary>
		/// This method is used to get venue code.
		/// </summary>
		/// <returns>
		/// This returns venue code.
		/// </returns>
		public String getVenueCode()
		{
			return this.venueCode;
		}

		/// <summary>
		/// This method is used to set venue code.
		/// </summary>
		/// <param name='venueCode'>
		/// This is the input parameter to set venue code.
		/// </param>
		public void setVenueCode(String venueCode)
		{
			this.venueCode=venueCode;
		}

		/// <summary>
		/// This method is used to get security code.
		/// </summary>
		/// <returns>
		/// This returns security code.
		/// </returns>
		public String getSecurityCode()
		{
			return this.securityCode;
		}

		/// <summary>
		/// This method is used to set security code.
		/// </summary>
		/// <param name='securityCode'>
		/// This is the input parameter to set security code.
		/// </param>
		public void setSecurityCode(String securityCode)
		{
			this.securityCode=securityCode;
		}
		
		/// <summary>
		/// This method is used to get Order Status.
		/// </summary>
		/// <returns>
		/// This returns Order Status.
		/// </returns>
		public int getOrderStatus()
		{
			return this.orderStatus;
		}

		/// <summary>
		/// This method is used to set Order Status.
		/// </summary>
		public void setOrderStatus(int orderStatus)
		{
			this.orderStatus=orderStatus;
		}

		/// <summary>
		/// This method is used to get Channel.
		/// </summary>
		/// <returns>
		/// This returns Channel.
		/// </returns>
		public int getChannel()
		{
			return this.channel;
		}

		/// <summary>
		/// This method is used to set Channel.
		/// </summary>
		/// <param name='channel'>
		/// This is the input parameter to set Channel.
		/// </param>
		public void setChannel(int channel)
		{
			this.channel=channel;
		}

		/// <summary>
		/// This method is used to get BuySell.
		/// </summary>
		/// <returns>
		/// This returns BuySell.
		/// </returns>
		public int getBuySell()
		{
			return this.buySell;
		}

		/// <summary>
		/// This method is used to set BuySell.
		/// </summary>
		/// <param name='buySell'>
		/// This is the input parameter to set BuySell.
		/// </param>
		public void setBuySell(int buySell)
		{
			this.buySell=buySell;
		}

		/// <summary>
		/// This method is used to get venue scrip code.
		/// </summary>
		/// <returns>
		/// This returns venue scrip code.
		/// </returns>
		public String getVenueScripCode()
		{
			return this.venueScripCode;
		}

		/// <summary>
		/// This method is used to set venue scrip code.
		/// </summary>
		/// <param name='venueScripCode'>
		/// This is the input parameter to set venue scrip code.
		/// </param>
		public void setVenueScripCode(String venueScripCode)
		{
			this.venueScripCode=venueScripCode;
		}

		/// <summary>
		/// This method is used to get ExpiryDate.
		/// </summary>
		/// <returns>
		/// This returns ExpiryDate.
		/// </returns>
		public DateTime? getExpirationDate()
		{
			return this.expirationDate;
		}

		/// <summary>
		/// This method is used to set ExpiryDate.
		/// </summary>
		/// <param name='expirationDate'>
		/// This is the input parameter to set ExpiryDate.
		/// </param>
		public void setExpirationDate(DateTime? expirationDate)
		{
			this.expirationDate=expirationDate;
		}

		/// <summary>
		/// This method is used to get CallPut.
		/// </summary>
		/// <returns>
		/// This returns CallPut.
		/// </returns>
		public String getCallPut()
		{
			return this.callPut;
		}

		/// <summary>
		/// This method is used to set CallPut.
		/// </summary>
		/// <param name='callPut'>
		/// This is the input parameter to set CallPut.
		/// </param>
		public void setCallPut(String callPut)
		{
			this.callPut=callPut;
		}

		/// <summary>
		/// This method is used to get SecurityStyle.
		/// </summary>
		/// <returns>
		/// This returns SecurityStyle.
		/// </returns>
		public String getStyle()
		{
			return this.style;
		}

		/// <summary>
		/// This method is used to set Style.
		/// </summary>
		/// <param name='style'>
		/// This is the input parameter to set Style.
		/// </param>
		public void setStyle(String style)
		{
			this.style=style;
		}
		
		/// <summary>
		/// This method is used to get InstrumentType.
		/// </summary>
		/// <returns>
		/// This returns InstrumentType.
		/// </returns>
		public String getInstrumentType()
		{
			return this.instrumentType;
		}

		/// <summary>
		/// This method is used to set InstrumentType.
		/// </summary>
		public void setInstrumentType(String instrumentType)
		{
			this.instrumentType=instrumentType;
		}
		
		/// <summary>
		/// This method is used to get StrikePrice.
		/// </summary>
		/// <returns>
		/// This returns StrikePrice.
		/// </returns>
		public double getStrikePrice()
		{
			return this.strikePrice;
		}
		
		/// <summary>
		/// This method is used to set StrikePrice.
		/// </summary>
		public void setStrikePrice(double strikePrice)
		{
			this.strikePrice =strikePrice;
		}
		
		/// <summary>
		/// This method is used to get TifCD.
		/// </summary>
		/// <returns>
		/// This returns TifCD.
		/// </returns>
		public String getTifCD()
		{
			return this.tifCD;
		}
		
		/// <summary>
		/// This method is used to set TifCD.
		/// </summary>
		public void setTifCD(String tifCD)
		{
			this.tifCD =tifCD;
		}
		
		/// <summary>
		/// This method is used to get OtrDealer.
		/// </summary>
		/// <returns>
		/// This returns OtrDealer.
		/// </returns>
		public String getOtrDealer()
		{
			return this.otrDealer;
		}
		
		/// <summary>
		/// This method is used to set OtrDealer.
		/// </summary>
		public void setOtrDealer(String otrDealer)
		{
			this.otrDealer =otrDealer;
		}

		/// <summary>
		/// This method is used to get Group Id.
		/// </summary>
		/// <returns>
		/// This returns Group Id.
		/// </returns>
		public int getGroupID()
		{
			return this.groupID;
		}

		/// <summary>
		/// This method is used to set Group Id.
		/// </summary>
		/// <param name='groupID'>
		/// This is the input parameter to set GroupId.
		/// </param>
		public void setGroupID(int groupID)
		{
			this.groupID = groupID;
		}

        /// <summary>
		/// This method is used to validate that an entering or ordering user code is given.
		/// </summary>
		public void validate()
		{
			// The non-short-circuit & checks both codes and throws only when both are null. An
			// empty string counts as given here, but the mapper will not send it.
			if(getEnteringUserCode()==null & getOrderingUserCode()==null)
			{
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ORDERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
			}
		}
	}
}
