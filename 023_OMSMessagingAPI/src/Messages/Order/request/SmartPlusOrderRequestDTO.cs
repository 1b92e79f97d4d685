/*
 * Holds a multi-leg order request as a mutable bean built on OMSDTO: scalar order attributes plus
 * a list of RepeatingType legs. The constructor creates a header with DateTime.MinValue as the
 * creation time and the SMARTPLUS_ORDER_REQUEST message type, and starts an empty leg list. Legs
 * are appended with setOrderLeg or replaced as a whole with setOrderLegs, and both keep noLegs in
 * step with the list. validate checks the header's login ID and message type, both user codes and
 * the product type.
 */
using System;
using System.Collections.Generic;
using  OMSMessagingAPI.Exceptions;
using  OMSMessagingAPI.Messages.FieldType;

namespace OMSMessagingAPI.Messages.Order.Request
{
	public class SmartPlusOrderRequestDTO : OMSDTO
	{

		/// <summary>
		/// Holds the legs by reference. It is non-null after construction, and a list passed to
		/// setOrderLegs is stored as the same object, not copied.
		/// </summary>
		private List<RepeatingType> orderLegs;
		/// <summary>
		/// Count kept by the leg setters and by setNoLegs. It is a separate field from noOfLegs.
		/// </summary>
		private int noLegs;
		private string instrumentType;
		private double strikePrice;
		private DateTime expirationDate;
		private string callPut;
		private string style;
		private string currencyCode;
		private string series;
		private int ioc;
		private int priorityCode;
		private int portfolioID;
		private int terminalID;
		private long transID;
		private int openClose;
		private string proClient;
		private int productType;
		private string orderingUserCode;
		private string enteringUserCode;
		private int segment;
		private string venueCode;
		private string securityCode;
		private int orderSource;
		private string venueScripCode;
		private int mktPhaseCD;
		private int covered;
		private string tifCD;
		private int channel;
		private DateTime tifDate;
		private double protectionPercetage;
		private double triggerPrice;
		private double discloseQty;
		private double minFillQty;
		private double qty;
		private string custodianID;
		private string externalTransID;
		private int anywhereOrder;
		private int oneTouchOrder;
		private int orderSubType;
		private int indexOrSymbol;
		/// <summary>
		/// Written only by setNoOfLegs; nothing in this class derives it from orderLegs or noLegs.
		/// </summary>
		private int noOfLegs;
		private string tradingPassword;
		private int orderType;
		private DateTime goodTillDate;
		/// <summary>
		/// The creation time here is DateTime.MinValue rather than the current time. A real
		/// timestamp has to be set on the header later if one is needed.
		/// </summary>
		public SmartPlusOrderRequestDTO()
			: base()
		{
			OMSDTOHeader header = new OMSDTOHeader();
			header.setCreationTime(DateTime.MinValue);
			header.setMessageType(MessageTypes.getMessageType(MessageType.SMARTPLUS_ORDER_REQUEST));
			setDTOHeader(header);
			// Starts empty so that setOrderLeg can append at once and getOrderLegs never returns
			// null on a fresh instance.
			orderLegs = new List<RepeatingType>();

		}

		
		/// <summary>
		/// The accessors from here on store and return values as given, with no range or null
		/// checks, except the leg methods noted below.
		/// </summary>
		public DateTime getGoodTillDate()
		{
			return goodTillDate;
		}

		
		public void setGoodTillDate(DateTime goodTillDate)
		{
			this.goodTillDate = goodTillDate;
		}

		
		public int getAnywhereOrder()
		{
			return anywhereOrder;
		}

		
		public void setAnywhereOrder(int anywhereOrder)
		{
			this.anywhereOrder = anywhereOrder;
		}

		
		public string getCallPut()
		{
			return callPut;
		}

		
		public void setCallPut(string callPut)
		{
			this.callPut = callPut;
		}

		
		public int getChannel()
		{
			return channel;
		}

		
		public void setChannel(int channel)
		{
			this.channel = channel;
		}

		
		public int getCovered()
		{
			return covered;
		}

		
		public void setCovered(int covered)
		{
			this.covered = covered;
		}

		
		public string getCurrencyCode()
		{
			return currencyCode;
		}

		
		public void setCurrencyCode(string currencyCode)
		{
			this.currencyCode = currencyCode;
		}

		
		public string getCustodianID()
		{
			return custodianID;
		}

		
		public void setCustodianID(string custodianID)
		{
			this.custodianID = custodianID;
		}

		
		public double getDiscloseQty()
		{
			return discloseQty;
		}

		
		public void setDiscloseQty(double discloseQty)
		{
			this.discloseQty = discloseQty;
		}

		
		public string getEnteringUserCode()
		{
			return enteringUserCode;
		}

		
		public void setEnteringUserCode(string enteringUserCode)
		{
			this.enteringUserCode = enteringUserCode;
		}

		
		public DateTime getExpirationDate()
		{
			return expirationDate;
		}

		
		public void setExpirationDate(DateTime expirationDate)
		{
			this.expirationDate = expirationDate;
		}

		
		public string getExternalTransID()
		{
			return externalTransID;
		}

		
		public void setExternalTransID(string externalTransID)
		{
			this.externalTransID = externalTransID;
		}

		
		public string getInstrumentType()
		{
			return instrumentType;
		}

		
		public void setInstrumentType(string instrumentType)
		{
			this.instrumentType = instrumentType;
		}

		
		public int getIoc()
		{
			return this.ioc;
		}

		
		public void setIoc(int ioc)
		{
			this.ioc = ioc;
		}

		
		public double getMinFillQty()
		{
			return minFillQty;
		}

		
		public void setMinFillQty(double minFillQty)
		{
			this.minFillQty = minFillQty;
		}

		
		public int getMktPhaseCD()
		{
			return mktPhaseCD;
		}

		
		public void setMktPhaseCD(int mktPhaseCD)
		{
			this.mktPhaseCD = mktPhaseCD;
		}

		
		public int getNoLegs()
		{
			return this.noLegs;
		}

		
		/// <summary>
		/// Writes the count directly without touching the list. After this call noLegs can differ
		/// from orderLegs.Count.
		/// </summary>
		public void setNoLegs(int noLegs)
		{
			this.noLegs = noLegs;
		}

		
		public int getOneTouchOrder()
		{
			return oneTouchOrder;
		}

		
		public void setOneTouchOrder(int oneTouchOrder)
		{
			this.oneTouchOrder = oneTouchOrder;
		}

		
		public int getOpenClose()
		{
			return openClose;
		}

		
		public void setOpenClose(int openClose)
		{
			this.openClose = openClose;
		}

		
		/// <summary>
		/// Returns the live list. Adding to or removing from it directly changes the legs without
		/// updating noLegs.
		/// </summary>
		public List<RepeatingType> getOrderLegs()
		{
			return orderLegs;
		}

		
		public void setOrderLegs(List<RepeatingType> orderLegs)
		{
			this.orderLegs = orderLegs;
			// Resets noLegs to the new list's size. For example, passing a list of three legs sets
			// noLegs to 3 whatever it held before. A null list throws NullReferenceException at
			// the Count read.
			setNoLegs(this.orderLegs.Count);
		}

		
		/// <summary>
		/// Indexes the list directly; an index outside 0 to Count-1 throws
		/// ArgumentOutOfRangeException.
		/// </summary>
		public RepeatingType getOrderLeg(int index)
		{
			return orderLegs[index];
		}

		
		/// <summary>
		/// Appends rather than replaces. Each call adds one leg and adds 1 to noLegs, so two calls
		/// on a fresh instance give Count 2 and noLegs 2.
		/// </summary>
		public void setOrderLeg(RepeatingType orderLeg)
		{
			orderLegs.Add(orderLeg);
			noLegs++;
		}

		
		public int getOrderSource()
		{
			return orderSource;
		}

		
		public void setOrderSource(int orderSource)
		{
			this.orderSource = orderSource;
		}

		
		public int getOrderSubType()
		{
			return orderSubType;
		}

		
		public void setOrderSubType(int orderSubType)
		{
			this.orderSubType = orderSubType;
		}

		
		public int getIndexOrSymbol()
		{
			return indexOrSymbol;
		}

		
		public void setIndexOrSymbol(int indexOrSymbol)
		{
			this.indexOrSymbol = indexOrSymbol;
		}

		
		public int getNoOfLegs()
		{
			return noOfLegs;
		}

		
		public void setNoOfLegs(int noOfLegs)
		{
			this.noOfLegs = noOfLegs;
		}

		
		public int getOrderType()
		{
			return orderType;
		}

		
		public void setOrderType(int orderType)
		{
			this.orderType = orderType;
		}

		
		public string getOrderingUserCode()
		{
			return orderingUserCode;
		}

		
		public void setOrderingUserCode(string orderingUserCode)
		{
			this.orderingUserCode = orderingUserCode;
		}

		
		public int getPortfolioID()
		{
			return portfolioID;
		}

		
		public void setPortfolioID(int portfolioID)
		{
			this.portfolioID = portfolioID;
		}

		
		public int getPriorityCode()
		{
			return priorityCode;
		}

		
		public void setPriorityCode(int priorityCode)
		{
			this.priorityCode = priorityCode;
		}

		
		public string getProClient()
		{
			return proClient;
		}

		
		public void setProClient(string proClient)
		{
			this.proClient = proClient;
		}

		
		public int getProductType()
		{
			return productType;
		}

		
		public void setProductType(int productType)
		{
			this.productType = productType;
		}

		
		public double getProtectionPercetage()
		{
			return protectionPercetage;
		}

		
		public void setProtectionPercetage(double protectionPercetage)
		{
			this.protectionPercetage = protectionPercetage;
		}

		
		public double getQty()
		{
			return qty;
		}

		
		public void setQty(double qty)
		{
			this.qty = qty;
		}

		

		
		public string getSecurityCode()
		{
			return securityCode;
		}

		
		public void setSecurityCode(string securityCode)
		{
			this.securityCode = securityCode;
		}

		
		public int getSegment()
		{
			return segment;
		}

		
		public void setSegment(int segment)
		{
			this.segment = segment;
		}

		
		public string getSeries()
		{
			return series;
		}

		
		public void setSeries(string series)
		{
			this.series = series;
		}

		
		public double getStrikePrice()
		{
			return strikePrice;
		}

		
		public void setStrikePrice(double strikePrice)
		{
			this.strikePrice = strikePrice;
		}

		
		public string getStyle()
		{
			return style;
		}

		
		public void setStyle(string style)
		{
			this.style = style;
		}

		
		public int getTerminalID()
		{
			return terminalID;
		}

		
		public void setTerminalID(int terminalID)
		{
			this.terminalID = terminalID;
		}

		
		public string getTifCD()
		{
			return tifCD;
		}

		
		public void setTifCD(string tifCD)
		{
			this.tifCD = tifCD;
		}

		
		public DateTime getTifDate()
		{
			return tifDate;
		}

		
		public void setTifDate(DateTime tifDate)
		{
			this.tifDate = tifDate;
		}

		
		public string getTradingPassword()
		{
			return tradingPassword;
		}

		
		public void setTradingPassword(string tradingPassword)
		{
			this.tradingPassword = tradingPassword;
		}

		
		public long getTransID()
		{
			return transID;
		}

		
		public void setTransID(long transID)
		{
			this.transID = transID;
		}

		
		public double getTriggerPrice()
		{
			return triggerPrice;
		}

		
		public void setTriggerPrice(double triggerPrice)
		{
			this.triggerPrice = triggerPrice;
		}

		

		
		public string getVenueCode()
		{
			return venueCode;
		}

		
		public void setVenueCode(string venueCode)
		{
			this.venueCode = venueCode;
		}

		
		public string getVenueScripCode()
		{
			return venueScripCode;
		}

		
		public void setVenueScripCode(string venueScripCode)
		{
			this.venueScripCode = venueScripCode;
		}

		
		/// <summary>
		/// The first failing check throws a FrontEndException. The login ID and message type checks
		/// use the FRONT_END_EXCEPTION category, while the field checks below use
		/// FRONT_END_VALIDATION_EXCEPTION.
		/// </summary>
		public void validate()
		{
			DateTime creationTime = this.getDTOHeader().getCreationTime();
			if (this.getDTOHeader().getLoginID() == null)
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Login ID Should not be Null");
			if (this.getDTOHeader().getMessageType() == 0)
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");			
			// Only null user codes are rejected; empty strings pass. The ordering user is checked
			// before the entering user, so when both are null the ordering-user error is the one
			// reported.
			if (this.getOrderingUserCode() == null)
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ORDERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Ordering User ID Should not be Null");
			if (this.getEnteringUserCode() == null)
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Entering UserCode Should not be Null");
			// productType is 0 when never set, so it fails here unless ProductType.validType
			// accepts 0. Legs, quantities, prices and dates are not validated.
			if (!ProductType.validType(this.getProductType()))
				throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.PRODUCT_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION), "Invalid Product Type");
		}


	}
}
