/*
 * Carries the reply to a product-type conversion, plus a second, smaller class for the reply to
 * cancelling one. The main class holds request and serial numbers, the from and to product types,
 * two mirrored blocks of twelve buy and sell figures, and instrument details, all set and read
 * through unchecked accessors. Both constructors give each instance a fresh header stamped with
 * local time and its own message type. Both validate methods dereference the header and then throw
 * a FrontEndException in the FRONT_END_EXCEPTION category when the header's message type is 0;
 * they check no other field.
 */
using System;
using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Messages.Order.Response
{
    public class ProductTypeConversionResponseDTO : OMSDTO
    {
        /// <summary>
        /// requestID and msgSerialNo are longs; the cancel reply below carries only a requestID of
        /// the same type.
        /// </summary>
        private long requestID;
        private string orderingUserCode;
        private string venueCode;
        private string venueScripCode;
        /// <summary>
        /// The product types are raw ints with no range check, and each is set on its own, so a
        /// reply whose from and to types are equal is stored as is.
        /// </summary>
        private int toProductType;
        private int fromProductType;
        private long msgSerialNo;
        /// <summary>
        /// Twelve figures for the source product type: buy and sell quantity and value, then the
        /// converted and received versions of each; the to* block below mirrors it name for name.
        /// All are doubles defaulting to 0, so an unset figure cannot be told apart from a real
        /// zero.
        /// </summary>
        private double frmBuyQty;
        private double frmBuyVal;
        private double frmSellQty;
        private double frmSellVal;
        private double frmConvertedBuyQty;
        private double frmConvertedBuyVal;
        private double frmConvertedSellQty;
        private double frmConvertedSellVal;
        private double frmReceivedBuyQty;
        private double frmReceivedBuyVal;
        private double frmReceivedSellQty;
        private double frmReceivedSellVal;

        /// <summary>
        /// Mirror of the frm* block for the target product type; a figure added to one block has no
        /// counterpart in the other unless it is added there too.
        /// </summary>
        private double toBuyQty;
        private double toBuyVal;
        private double toSellQty;
        private double toSellVal;
        private double toConvertedBuyQty;
        private double toConvertedBuyVal;
        private double toConvertedSellQty;
        private double toConvertedSellVal;
        private double toReceivedBuyQty;
        private double toReceivedBuyVal;
        private double toReceivedSellQty;
        private double toReceivedSellVal;
        private string omsID;
        private string series;
        private string instrumentType;
        /// <summary>
        /// Nullable, unlike the DateTime in NewOrderResponseDTO; the explicit null only restates
        /// the default. Code reading getExpirationDate has to test HasValue, since .Value on an
        /// unset date throws InvalidOperationException.
        /// </summary>
        private DateTime? expirationDate= null;
        private double strikePrice;
        private string callPut;
        private string style;
        /// <summary>
        /// units and closingRate are doubles that read 0 until set.
        /// </summary>
        private double units;
        private string securityCode;
        private double closingRate;

        /// <summary>
        /// Stamps a new header with DateTime.Now in local time and PRODUCTTYPE_CONVERSION_RESPONSE,
        /// so validate passes as long as that lookup and any later setDTOHeader leave the message
        /// type non-zero.
        /// </summary>
        public ProductTypeConversionResponseDTO()
        {
            OMSDTOHeader dtoheader = new OMSDTOHeader();
            dtoheader.setCreationTime(DateTime.Now);
            dtoheader.setMessageType(MessageTypes.getMessageType(MessageType.PRODUCTTYPE_CONVERSION_RESPONSE));

            setDTOHeader(dtoheader);
        }

        public long getRequestID()
        {
            return requestID;
        }

        public void setRequestID(long requestID)
        {
            this.requestID = requestID;
        }

        /// <summary>
        /// The matching setter sits further down, after the venue scrip accessors, not beside this
        /// getter.
        /// </summary>
        public double getFrmBuyQty()
        {
            return frmBuyQty;
        }

        public int getFromProductType()
        {
            return fromProductType;
        }

        public void setFromProductType(int fromProductType)
        {
            this.fromProductType = fromProductType;
        }

        public long getMsgSerialNo()
        {
            return msgSerialNo;
        }

        public void setMsgSerialNo(long msgSerialNo)
        {
            this.msgSerialNo = msgSerialNo;
        }

        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }

        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }

        public int getToProductType()
        {
            return toProductType;
        }

        public void setToProductType(int toProductType)
        {
            this.toProductType = toProductType;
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

        public void setFrmBuyQty(double frmBuyQty)
        {
            this.frmBuyQty = frmBuyQty;
        }

        public double getFrmBuyVal()
        {
            return frmBuyVal;
        }

        public void setFrmBuyVal(double frmBuyVal)
        {
            this.frmBuyVal = frmBuyVal;
        }

        public double getFrmConvertedBuyQty()
        {
            return frmConvertedBuyQty;
        }

        public void setFrmConvertedBuyQty(double frmConvertedBuyQty)
        {
            this.frmConvertedBuyQty = frmConvertedBuyQty;
        }

        public double getFrmConvertedBuyVal()
        {
            return frmConvertedBuyVal;
        }

        public void setFrmConvertedBuyVal(double frmConvertedBuyVal)
        {
            this.frmConvertedBuyVal = frmConvertedBuyVal;
        }

        public double getFrmConvertedSellQty()
        {
            return frmConvertedSellQty;
        }

        public void setFrmConvertedSellQty(double frmConvertedSellQty)
        {
            this.frmConvertedSellQty = frmConvertedSellQty;
        }

        public double getFrmConvertedSellVal()
        {
            return frmConvertedSellVal;
        }

        public void setFrmConvertedSellVal(double frmConvertedSellVal)
        {
            this.frmConvertedSellVal = frmConvertedSellVal;
        }

        public double getFrmReceivedBuyQty()
        {
            return frmReceivedBuyQty;
        }

        public void setFrmReceivedBuyQty(double frmReceivedBuyQty)
        {
            this.frmReceivedBuyQty = frmReceivedBuyQty;
        }

        public double getFrmReceivedBuyVal()
        {
            return frmReceivedBuyVal;
        }

        public void setFrmReceivedBuyVal(double frmReceivedBuyVal)
        {
            this.frmReceivedBuyVal = frmReceivedBuyVal;
        }

        public double getFrmReceivedSellQty()
        {
            return frmReceivedSellQty;
        }

        public void setFrmReceivedSellQty(double frmReceivedSellQty)
        {
            this.frmReceivedSellQty = frmReceivedSellQty;
        }

        public double getFrmReceivedSellVal()
        {
            return frmReceivedSellVal;
        }

        public void setFrmReceivedSellVal(double frmReceivedSellVal)
        {
            this.frmReceivedSellVal = frmReceivedSellVal;
        }

        public double getFrmSellQty()
        {
            return frmSellQty;
        }

        public void setFrmSellQty(double frmSellQty)
        {
            this.frmSellQty = frmSellQty;
        }

        public double getFrmSellVal()
        {
            return frmSellVal;
        }

        public void setFrmSellVal(double frmSellVal)
        {
            this.frmSellVal = frmSellVal;
        }

        public double getToBuyQty()
        {
            return toBuyQty;
        }

        public void setToBuyQty(double toBuyQty)
        {
            this.toBuyQty = toBuyQty;
        }

        public double getToBuyVal()
        {
            return toBuyVal;
        }

        public void setToBuyVal(double toBuyVal)
        {
            this.toBuyVal = toBuyVal;
        }

        public double getToConvertedBuyQty()
        {
            return toConvertedBuyQty;
        }

        public void setToConvertedBuyQty(double toConvertedBuyQty)
        {
            this.toConvertedBuyQty = toConvertedBuyQty;
        }

        public double getToConvertedBuyVal()
        {
            return toConvertedBuyVal;
        }

        public void setToConvertedBuyVal(double toConvertedBuyVal)
        {
            this.toConvertedBuyVal = toConvertedBuyVal;
        }

        public double getToConvertedSellQty()
        {
            return toConvertedSellQty;
        }

        public void setToConvertedSellQty(double toConvertedSellQty)
        {
            this.toConvertedSellQty = toConvertedSellQty;
        }

        public double getToConvertedSellVal()
        {
            return toConvertedSellVal;
        }

        public void setToConvertedSellVal(double toConvertedSellVal)
        {
            this.toConvertedSellVal = toConvertedSellVal;
        }

        public double getToReceivedBuyQty()
        {
            return toReceivedBuyQty;
        }

        public void setToReceivedBuyQty(double toReceivedBuyQty)
        {
            this.toReceivedBuyQty = toReceivedBuyQty;
        }

        public double getToReceivedBuyVal()
        {
            return toReceivedBuyVal;
        }

        public void setToReceivedBuyVal(double toReceivedBuyVal)
        {
            this.toReceivedBuyVal = toReceivedBuyVal;
        }

        public double getToReceivedSellQty()
        {
            return toReceivedSellQty;
        }

        public void setToReceivedSellQty(double toReceivedSellQty)
        {
            this.toReceivedSellQty = toReceivedSellQty;
        }

        public double getToReceivedSellVal()
        {
            return toReceivedSellVal;
        }

        public void setToReceivedSellVal(double toReceivedSellVal)
        {
            this.toReceivedSellVal = toReceivedSellVal;
        }

        public double getToSellQty()
        {
            return toSellQty;
        }

        public void setToSellQty(double toSellQty)
        {
            this.toSellQty = toSellQty;
        }

        public double getToSellVal()
        {
            return toSellVal;
        }

        public void setToSellVal(double toSellVal)
        {
            this.toSellVal = toSellVal;
        }

        public string getOmsID()
        {
            return omsID;
        }

        /// <summary>
        /// The parameter differs from the field only in case, which is why the assignment without
        /// this reaches the field; renaming the parameter to omsID would make the line assign the
        /// parameter to itself and leave the field null.
        /// </summary>
        public void setOmsID(string OmsID)
        {
            omsID = OmsID;
        }

        public string getCallPut()
        {
            return callPut;
        }

        public void setCallPut(string callPut)
        {
            this.callPut = callPut;
        }

        public DateTime? getExpirationDate()
        {
            return expirationDate;
        }

        /// <summary>
        /// Passing null clears a date set earlier.
        /// </summary>
        public void setExpirationDate(DateTime? expirationDate)
        {
            this.expirationDate = expirationDate;
        }

        public string getInstrumentType()
        {
            return instrumentType;
        }

        public void setInstrumentType(string instrumentType)
        {
            this.instrumentType = instrumentType;
        }

        public string getSecurityCode()
        {
            return securityCode;
        }

        public void setSecurityCode(string securityCode)
        {
            this.securityCode = securityCode;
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

        public double getUnits()
        {
            return units;
        }

        public void setUnits(double units)
        {
            this.units = units;
        }
        public double getClosingRate()
        {
            return closingRate;
        }

        /// <summary>
        /// Same case-only naming as setOmsID: the capital-C parameter is what lets the assignment
        /// without this reach the field.
        /// </summary>
        public void setClosingRate(double ClosingRate)
        {
            closingRate = ClosingRate;
        }
        public void validate()
        {
  
                // The return value is discarded, but the call still dereferences the header, so a
                // null header fails here with a NullReferenceException before the message-type
                // test.
                getDTOHeader().getCreationTime();
            

            // Throws only when the message type equals 0; any other value passes, whether or not
            // it is PRODUCTTYPE_CONVERSION_RESPONSE.
            if (getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
            }
        }
    }
    /// <summary>
    /// Reply to cancelling a conversion: only a request ID, with a header carrying
    /// PRODUCTTYPE_CONVERSION_CANCEL_RESPONSE.
    /// </summary>
    public class ProductTypeConversionCancelResponseDTO : OMSDTO
    {
        private long requestID;

        public ProductTypeConversionCancelResponseDTO()
        {
            OMSDTOHeader dtoheader = new OMSDTOHeader();
            dtoheader.setCreationTime(DateTime.Now);
            dtoheader.setMessageType(MessageTypes.getMessageType(MessageType.PRODUCTTYPE_CONVERSION_CANCEL_RESPONSE));
            setDTOHeader(dtoheader);
        }

        public long getRequestID()
        {
            return requestID;
        }

        /// <summary>
        /// Any long is accepted, 0 and negatives included; this class ties it to no outstanding
        /// request.
        /// </summary>
        public void setRequestID(long requestID)
        {
            this.requestID = requestID;
        }

        public void validate()
        {

            // As in the conversion reply, the value is discarded, and a null header throws
            // NullReferenceException here.
            getDTOHeader().getCreationTime();


            // Same zero test as above, under the same error code and FRONT_END_EXCEPTION category;
            // requestID is not checked, so 0 passes.
            if (getDTOHeader().getMessageType() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "Message ID Should not be Null");
            }
        }
    }

}
