/*
 * Carries a product type conversion status: the portfolio status before and after, the user
 * account status, and a description of the instrument concerned. The constructor attaches a header
 * with the local creation time and the PRODUCTTYPE_CONVERSION_STATUS message type; every other
 * member is a getter and setter pair that stores its argument without checks. Numerators and
 * denominators are kept as separate fields, and nothing in the class divides them, so a zero
 * denominator is held as given.
 */
using System;
using OMSMessagingAPI.Messages.FieldType;

namespace OMSMessagingAPI.Messages.Order.Response
{
    public class ProductTypeConversionStatusDTO : OMSDTO
    {
        private String venueCode;
        private String orderingUserCode;
        private String securityCode;
        private String venueScripCode;
        /// <summary>
        /// fromPortfolioStatus and toPortfolioStatus are independent; nothing compares them or
        /// requires both to be set.
        /// </summary>
        private PortfolioStatus fromPortfolioStatus;
        private PortfolioStatus toPortfolioStatus;
        /// <summary>
        /// sequenceNumber is not checked for order or uniqueness here; left unset it reads 0.
        /// </summary>
        private long sequenceNumber;
        private String instrumentType;
        private double strikePrice;
        /// <summary>
        /// expirationDate reads default(DateTime) when never set, since DateTime cannot be null.
        /// </summary>
        private DateTime expirationDate;
        private string callPut;
        private string style;
        private string series;
        private double lotSize;
        /// <summary>
        /// Each numerator and denominator is written by its own setter; the class never checks them
        /// as a pair.
        /// </summary>
        private double priceNumerator;
        private double priceDenominator;
        private double generalNumerator;
        private double generalDenominator;
        private UserAccountStatus userAccountStatus;

        public ProductTypeConversionStatusDTO()
        {
            OMSDTOHeader omsDTOHeader = new OMSDTOHeader();
            omsDTOHeader.setCreationTime(DateTime.Now);
            omsDTOHeader.setMessageType(MessageTypes.getMessageType(MessageType.PRODUCTTYPE_CONVERSION_STATUS));
            this.setDTOHeader(omsDTOHeader);
        }

        public PortfolioStatus getFromPortfolioStatus()
        {
            return fromPortfolioStatus;
        }
        /// <summary>
        /// The parameter is capitalised, so the assignment needs no this prefix; field and argument
        /// differ only by case.
        /// </summary>
        public void setFromPortfolioStatus(PortfolioStatus FromPortfolioStatus)
        {
            fromPortfolioStatus = FromPortfolioStatus;
        }
        public PortfolioStatus getToPortfolioStatus()
        {
            return toPortfolioStatus;
        }
        public void setToPortfolioStatus(PortfolioStatus ToPortfolioStatus)
        {
            toPortfolioStatus = ToPortfolioStatus;
        }
        public long getSequenceNumber()
        {
            return sequenceNumber;
        }
        public void setSequenceNumber(long sequenceNumber)
        {
            this.sequenceNumber = sequenceNumber;
        }
        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }
        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }
        public String getSecurityCode()
        {
            return securityCode;
        }
        public void setSecurityCode(String securityCode)
        {
            this.securityCode = securityCode;

        }
        public String getVenueCode()
        {
            return venueCode;
        }
        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }
		public String getVenueScripCode()
		{
			return venueScripCode;
		}
		public void setVenueScripCode(String venueScripCode)
		{
			this.venueScripCode = venueScripCode;
		}
		/// <summary>
		/// callPut, style and series are free strings; no fixed set of values is enforced.
		/// </summary>
		public string getCallPut() {
			return callPut;
		}

		public void setCallPut(string callPut) {
			this.callPut = callPut;
		}

		public DateTime getExpirationDate() {
			return expirationDate;
		}

		public void setExpirationDate(DateTime expirationDate) {
			this.expirationDate = expirationDate;
		}

		public double getGeneralDenominator() {
			return generalDenominator;
		}

		public void setGeneralDenominator(double generalDenominator) {
			this.generalDenominator = generalDenominator;
		}

		public double getGeneralNumerator() {
			return generalNumerator;
		}

		public void setGeneralNumerator(double generalNumerator) {
			this.generalNumerator = generalNumerator;
		}

		public string getInstrumentType() {
			return instrumentType;
		}

		public void setInstrumentType(string instrumentType) {
			this.instrumentType = instrumentType;
		}

		public double getLotSize() {
			return lotSize;
		}

		public void setLotSize(double lotSize) {
			this.lotSize = lotSize;
		}

		public double getPriceDenominator() {
			return priceDenominator;
		}

		/// <summary>
		/// A zero here is accepted; the class performs no division that could fail.
		/// </summary>
		public void setPriceDenominator(double priceDenominator) {
			this.priceDenominator = priceDenominator;
		}

		public double getPriceNumerator() {
			return priceNumerator;
		}

		public void setPriceNumerator(double priceNumerator) {
			this.priceNumerator = priceNumerator;
		}

		public string getSeries() {
			return series;
		}

		public void setSeries(string series) {
			this.series = series;
		}

		public double getStrikePrice() {
			return strikePrice;
		}

		/// <summary>
		/// strikePrice is a double and may hold any value, including negatives or NaN; nothing
		/// rejects them.
		/// </summary>
		public void setStrikePrice(double strikePrice) {
			this.strikePrice = strikePrice;
		}

		public string getStyle() {
			return style;
		}

		public void setStyle(string style) {
			this.style = style;
		}
        /// <summary>
        /// The account status travels with the message as whatever the caller set, and the getter
        /// returns the stored field.
        /// </summary>
        public UserAccountStatus getUserAccountStatus()
        {
            return userAccountStatus;
        }
        public void setUserAccountStatus(UserAccountStatus userAccountStatus)
        {
            this.userAccountStatus = userAccountStatus;
        }
    }
}
