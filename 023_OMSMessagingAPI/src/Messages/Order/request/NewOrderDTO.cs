/*
 * Carries every field of a request to place a new order, from instrument and price details to
 * client identity, depository settlement and scheduling values, and checks the mandatory ones
 * before the request is sent on. The constructor stamps a fresh OMSDTOHeader with the local
 * creation time and the new-order message type. Callers then fill the body through paired setters
 * and getters that store and return values unchanged. setTradingPassword is the one setter that
 * changes its input, storing the output of SHA1Encryption instead of the text it was given.
 * validate reads both the header and the body and throws a FrontEndException at the first rule
 * that fails.
 */
using System;
using OMSMessagingAPI.Util;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.Messages.Order.response;

namespace OMSMessagingAPI.Messages.Order.request
{
    /// <summary>
    /// Body fields only; the header is held by the OMSDTO base. Until a setter runs, strings are
    /// null, numbers are 0 and the two dates are null. Nothing is checked until validate is called.
    /// </summary>
    public class NewOrderDTO: OMSDTO
    {
        private string instrumentType;      
        private double strikePrice;       
        /// <summary>
        /// Nullable, so null means no expiration date was supplied. The explicit initializer gives
        /// the same value the field would have by default.
        /// </summary>
        private DateTime? expirationDate = null;        
        private string callPut;       
        private string style;        
        private string currencyCode;        
        private string series;        
        /// <summary>
        /// Like buySell, productType, channel, priceCondition and segment, this int is later tested
        /// by a FieldType check in validate. A value that was never set is tested as 0.
        /// </summary>
        private int ioc;
        private int priorityCode;       
        private int portfolioID;
        private int terminalID;
        /// <summary>
        /// Unlike CancelOrderDTO, validate here does not look at transID, so a new order may carry
        /// 0.
        /// </summary>
        private long transID;
        private int openClose; 
        private string proClient; 
        private int buySell;
        private int productType;
        private string orderingUserCode;
        private string enteringUserCode;
        private int segment;
        private string venueCode;
        private string securityCode;
        private int priceCondition;
        private int orderSource;
        private string venueScripCode;
        private int mktPhaseCD;
        private int covered;
        private string tifCD;
        private int channel;
        /// <summary>
        /// Nullable DateTime here, while CancelOrderDTO keeps its TIF date as a string.
        /// </summary>
        private DateTime? tifDate;
        /// <summary>
        /// Stored as given; this class enforces no range on the percentage.
        /// </summary>
        private double protectionPercetage;
        private string custodianID;
        private string externalTransID;
        private double triggerPrice;
        private double discloseQty;
        private double minFillQty;
        private double qty;
        private double price;
        private int  anywhereOrder;
        private int oneTouchOrder;
        private int orderSubType;
        /// <summary>
        /// Holds whatever setTradingPassword produced, never the text passed to it. It is null only
        /// until that setter is first called.
        /// </summary>
        private string tradingPassword;
        private string counterUserCode;
        private int orderType;
        private int purchaseType;
        private string depositorySettlement;
        private string dpId;
        private string dpClientCode;
        private string mOH;
        private string clientid2;
        private string clientid3;
        private string client2Name;
        private string client2Pan;
        private string client2Kyc;
        private string client3Name;
        private string client3Pan;
        private string client3Kyc;
        private string folioNumber;
        private string remarks;
        private int groupID;
        private int dnc;
        private int clientReqMode;
        /// <summary>
        /// periodicity, daysOrDates, frequency, monthCombination and reverseTransId are stored as
        /// given, and validate inspects none of them.
        /// </summary>
        private long periodicity;
        private int daysOrDates;
        private int frequency;
        private int monthCombination;
        private string reverseTransId;

        /// <summary>
        /// validate later rejects a header whose message type is 0. The type set here therefore has
        /// to stay on the header for validate to pass, for example if the header is replaced
        /// through setDTOHeader.
        /// </summary>
        public NewOrderDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            header.setCreationTime(DateTime.Now);
            header.setMessageType(MessageTypes.getMessageType(MessageType.NEW_ORDER_REQUEST));
            this.setDTOHeader(header);
          
        }

        public int getOrderType()
        {
            return this.orderType;
        }

        public void setOrderType(int orderType)
        {
            this.orderType = orderType;
        }

        public string getRemarks()
        {
            return this.remarks;
        }

        public void setRemarks(string remarks)
        {
            this.remarks = remarks;
        }

        /// <summary>
        /// The setters and getters for the second and third client's name, Pan and Kyc are plain
        /// stores, and none of these fields is required by validate.
        /// </summary>
        public void setClient2Name(string client2Name)
        {
            this.client2Name = client2Name;
        }

        public string getClient2Name()
        {
            return this.client2Name;
        }

        public void setClient3Name(string client2Name)
        {
            this.client3Name = client2Name;
        }

        public string getClient3Name()
        {
            return this.client3Name;
        }

        public void setClient2Pan(string client2Pan)
        {
            this.client2Pan = client2Pan;
        }

        public string getClient2Pan()
        {
            return this.client2Pan;
        }

        public void setClient3Pan(string client3Pan)
        {
            this.client3Pan = client3Pan;
        }

        public string getClient3Pan()
        {
            return this.client3Pan;
        }

        public void setClient2Kyc(string client2Kyc)
        {
            this.client2Kyc = client2Kyc;
        }

        public string getClient2Kyc()
        {
            return this.client2Kyc;
        }

        public void setClient3Kyc(string client3Kyc)
        {
            this.client3Kyc = client3Kyc;
        }

        public string getClient3Kyc()
        {
            return this.client3Kyc;
        }

        /// <summary>
        /// folioNumber, mOH, clientid2 and clientid3 are optional as far as this class is
        /// concerned, because validate never reads them.
        /// </summary>
        public void setFolioNumber(string folioNumber)
        {
            this.folioNumber = folioNumber;
        }

        public string getFolioNumber()
        {
            return this.folioNumber;
        }

        public void setMOH(string mOH)
        {
            this.mOH = mOH;
        }

        public string getMOH()
        {
            return this.mOH;
        }

        public void setClientid2(string clientid2)
        {
            this.clientid2 = clientid2;
        }

        public string getClientid2()
        {
            return this.clientid2;
        }

        public void setClientid3(string clientid3)
        {
            this.clientid3 = clientid3;
        }

        public string getClientid3()
        {
            return this.clientid3;
        }

        public int getPurchaseType() {
				return purchaseType;
			}

			public void setPurchaseType(int purchaseType) {
				this.purchaseType = purchaseType;
			}

			/// <summary>
			/// depositorySettlement, dpId and dpClientCode are stored as given with no check in
			/// validate.
			/// </summary>
			public void  setDepositorySettlement(string depositorySettlement) 
			{
				this.depositorySettlement = depositorySettlement;
			}

			public String getDepositorySettlement()
			{
				return depositorySettlement;
			}

			public void  setDpId(string dpId)
			{
				this.dpId = dpId;
			}

			public string getDpId() {
				return dpId;
			}

			public void setDpClientCode(string dpClientCode)
			{
				this.dpClientCode = dpClientCode;
			}

			public string getDpClientCode() {
				return dpClientCode;
			}


			public int getIoc()
            {
                return ioc;
            }

            public void setIoc(int ioc)
            {
                this.ioc = ioc;
            }

            public int getPriorityCode()
            {
                return priorityCode;
            }

            public void setPriorityCode(int priorityCode)
            {
                this.priorityCode = priorityCode;
            }

            public int getPortfolioID()
            {
                return portfolioID;
            }

            public void setPortfolioID(int portfolioID)
            {
                this.portfolioID = portfolioID;
            }

            public int getTerminalID()
            {
                return terminalID;
            }

            public void setTerminalID(int terminalID)
            {
                this.terminalID = terminalID;
            }

            public long getTransID()
            {
                return transID;
            }

            public void setTransID(long transID)
            {
                this.transID = transID;
            }

            public int getOpenClose()
            {
                return openClose;
            }

            public void setOpenClose(int openClose)
            {
                this.openClose = openClose;
            }

            public String getProClient()
            {
                return proClient;
            }

            public void setProClient(String proClient)
            {
                this.proClient = proClient;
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

            public String getOrderingUserCode()
            {
                return orderingUserCode;
            }

            public void setOrderingUserCode(String orderingUserCode)
            {
                this.orderingUserCode = orderingUserCode;
            }

            public String getEnteringUserCode()
            {
                return enteringUserCode;
            }

            public void setEnteringUserCode(String enteringUserCode)
            {
                this.enteringUserCode = enteringUserCode;
            }

            public int getSegment()
            {
                return segment;
            }

            public void setSegment(int segment)
            {
                this.segment = segment;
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

            public int getPriceCondition()
            {
                return priceCondition;
            }

            public void setPriceCondition(int priceCondition)
            {
                this.priceCondition = priceCondition;
            }

            public int getOrderSource()
            {
                return orderSource;
            }

            public void setOrderSource(int orderSource)
            {
                this.orderSource = orderSource;
            }

            public String getVenueScripCode()
            {
                return venueScripCode;
            }

            public void setVenueScripCode(String VenueScripCode)
            {
                this.venueScripCode = VenueScripCode;
            }

            public double getTriggerPrice()
            {
                return triggerPrice;
            }

            public void setTriggerPrice(double triggerPrice)
            {
                this.triggerPrice = triggerPrice;
            }

            public double getDiscloseQty()
            {
                return discloseQty;
            }

            public void setDiscloseQty(double discloseQty)
            {
                this.discloseQty = discloseQty;
            }

            public double getMinFillQty()
            {
                return minFillQty;
            }

            public void setMinFillQty(double minFillQty)
            {
                this.minFillQty = minFillQty;
            }

            public double getQty()
            {
                return qty;
            }

            public void setQty(double qty)
            {
                this.qty = qty;
            }

            public double getPrice()
            {
                return price;
            }

            public void setPrice(double price)
            {
                this.price = price;
            }

            public int getMktPhaseCD()
            {
                return mktPhaseCD;
            }

            public void setMktPhaseCD(int mktPhaseCD)
            {
                this.mktPhaseCD = mktPhaseCD;
            }

            public double getProtectionPercetage()
            {
                return protectionPercetage;
            }

            public void setProtectionPercetage(double protectionPercetage)
            {
                this.protectionPercetage = protectionPercetage;
            }

            public int getCovered()
            {
                return covered;
            }

            public void setCovered(int covered)
            {
                this.covered = covered;
            }

            public String getTifCD()
            {
                return tifCD;
            }

            public void setTifCD(String tifCD)
            {
                this.tifCD = tifCD;
            }

            /// <summary>
            /// Returns null when no date was set; read Value only after checking HasValue.
            /// </summary>
            public DateTime? getTifDate()
            {
                return tifDate;
            }

            public void setTifDate(DateTime? tifDate)
            {
                this.tifDate = tifDate;
            }

            public int getChannel()
            {
                return channel;
            }

            public void setChannel(int channel)
            {
                this.channel = channel;
            }

            public String getInstrumentType()
            {
                return instrumentType;
            }

            public void setInstrumentType(String instrumentType)
            {
                this.instrumentType = instrumentType;
            }

            public double getStrikePrice()
            {
                return strikePrice;
            }

            public void setStrikePrice(double strikePrice)
            {
                this.strikePrice = strikePrice;
            }

            /// <summary>
            /// Same contract as getTifDate: null means the expiration date was never supplied.
            /// </summary>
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

            public String getCurrencyCode()
            {
                return currencyCode;
            }

            public void setCurrencyCode(String currencyCode)
            {
                this.currencyCode = currencyCode;
            }

            public String getSeries()
            {
                return series;
            }

            public void setSeries(String series)
            {
                this.series = series;
            }

            public String getCustodianID()
            {
                return custodianID;
            }

            public void setCustodianID(String custodianID)
            {
                this.custodianID = custodianID;
            }

            public int getAnywhereOrder()
            {
                return anywhereOrder;
            }

            public void setAnywhereOrder(int anywhereOrder)
            {
                this.anywhereOrder = anywhereOrder;
            }

            public int getOneTouchOrder()
            {
                return oneTouchOrder;
            }

            public void setOneTouchOrder(int oneTouchOrder)
            {
                this.oneTouchOrder = oneTouchOrder;
            }

            public int getOrderSubType()
            {
                return orderSubType;
            }

            public void setOrderSubType(int orderSubType)
            {
                this.orderSubType = orderSubType;
            }

            public String getTradingPassword()
            {
                return tradingPassword;
            }

            /// <summary>
            /// Null and empty input both end as an empty string. After any call to this setter,
            /// getTradingPassword never returns null.
            /// </summary>
            public void setTradingPassword(String tradingPassword)
            {
               //web code provide tradingPasswod in clear format
                if (!String.IsNullOrEmpty(tradingPassword))
                {
                    // A new SHA1Encryption is used on each call: setpassword receives the text and
                    // getpassword supplies the form that is stored. Passing the result of
                    // getTradingPassword back into this setter therefore runs it through
                    // SHA1Encryption a second time instead of storing it as it is.
                    SHA1Encryption authEncrypt = new SHA1Encryption();
                    authEncrypt.setpassword(tradingPassword);
                    tradingPassword = authEncrypt.getpassword();
                    this.tradingPassword = tradingPassword;
                }
                else
                {
                    // An empty string is stored here, not null.
                    this.tradingPassword = "";
                }
            }

            public String getCounterUserCode()
            {
                return counterUserCode;
            }

            public void setCounterUserCode(String counterUserCode)
            {
                this.counterUserCode = counterUserCode;
            }
            public int getGroupID()
            {
                return groupID;
            }

            public void setGroupID(int groupID)
            {
                this.groupID = groupID;
            }
            public int getDnc()
            {
                return dnc;
            }
            public void setDnc(int dnc)
            {
                this.dnc = dnc;
            }

            public int getClientReqMode()
            {
                return this.clientReqMode;
            }

            public void setClientReqMode(int ClientReqMode)
            {
                this.clientReqMode = ClientReqMode;
            }

            public int getMonthCombination()
            {
                return this.monthCombination;
            }

            public void setMonthCombination(int monthCombination)
            {
                this.monthCombination = monthCombination;
            }

            public int getFrequency()
            {
                return this.frequency;
            }

            public void setFrequency(int frequency)
            {
                this.frequency = frequency;
            }

            public int getDaysOrDates()
            {
                return this.daysOrDates;
            }

            public void setDaysOrDates(int daysOrDates)
            {
                this.daysOrDates = daysOrDates;
            }

            public long getPeriodicity()
            {
                return this.periodicity;
            }

            public void setPeriodicity(long periodicity)
            {
                this.periodicity = periodicity;
            }

            public string getReverseTransId()
            {
                return this.reverseTransId;
            }

            public void setReverseTransId(string reverseTransId)
            {
                this.reverseTransId = reverseTransId;
            }
        
            /// <summary>
            /// Declared with new, so it hides the base validate: only a call made through a
            /// NewOrderDTO-typed reference reaches these checks. The checks run in a fixed order
            /// and the first failure throws. When a request lacks several fields, this order
            /// decides which error is reported.
            /// </summary>
            new public void validate()
        {
            DateTime clientTime = this.getDTOHeader().getCreationTime();

            // The header checks come first and use the general front-end category. Every body
            // check below uses the validation category, so a caller can tell the two groups apart
            // by ErrorCategory.
            if (getDTOHeader().getLoginID() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.LOGIN_ID_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
                        "Login ID Should not be Null");
            }

            // A type of 0 is rejected. The constructor sets the new-order type, so this check
            // matters when the header is replaced or its type is changed after construction.
            if (getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL),
                         ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION),
                         "Message ID Should not be Null");
            }

          

            // The next five checks reject null only. An empty ordering user, entering user, venue,
            // venue scrip or security code passes.
            if (getOrderingUserCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ORDERING_USER_CODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Ordering User ID Should not be Null");
            }
            if (getEnteringUserCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Entering User Code Should not be Null");
            }
            // Once this check has passed, the venue code is known to be non-null for the NMCE rule
            // further down.
            if (getVenueCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_CODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Venuecode Should not be Null");
            }

            if (getVenueScripCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.VENUE_SCRIPECODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Venue Scripcode Should not be Null");
            }

            if (getSecurityCode() == null)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.SECURITY_CODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Security Code Should not be Null");
            }

            // Each FieldType check receives the stored int, so whether it passes depends on that
            // validType. Example: if setBuySell was never called, getBuySell returns 0, and
            // FieldType.BuySell.validType(0) alone decides whether the request fails here.
            if (!FieldType.BuySell.validType(getBuySell()))
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.BUY_SELL_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Invalid Buy or Sell Value");
            }

            if (!FieldType.ProductType.validType(getProductType()))
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.PRODUCT_TYPE_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Invalid Product Type");
            }

            if (!FieldType.Channel.validType(getChannel()))
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.CHANNEL_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Invalid Channel");
            }

            // The IOC flag is checked here even though it has no null form, so any setIoc value
            // must be one that FieldType.IOC accepts.
            if (!FieldType.IOC.validType(getIoc()))
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.IOC_INVALID),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Invalid IOC");
            }

            if (!FieldType.PriceCondition.validType(getPriceCondition()))
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.PRICE_CONDITION_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Invalid Price condition");
            }
                

            // Segment is the last enumerated field checked. The NMCE rule below runs only when
            // every earlier check has passed.
            if (!FieldType.Segment.validType(getSegment()))
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.SEGMENT_NOT_FOUND),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Segment Not Found");
            }


            // C# string == compares contents, so a venue code equal to "NMCE" requires a non-null
            // TifCD. Every other venue accepts a null TifCD. The match is case-sensitive: "nmce"
            // does not trigger the rule.
            if ((getVenueCode() == "NMCE" && getTifCD() == null))
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.TIFCD_SHOULD_NOT_BE_NULL),
                        ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Invalid TifCD");
            }



        }
    }
}
