/*
 * Holds one order-status reply as a mutable set of order, instrument, execution, venue, client and
 * position values, tagged on construction with an ORDER_STATUS message header. The constructor
 * builds an OMSDTOHeader, stamps it with the local creation time and the message type, and passes
 * it to setDTOHeader inherited from OMSDTO. Apart from the order-leg members, each get/set pair
 * stores and returns its own field as given, with no validation, conversion or derivation from
 * other fields. The order-leg list and its noLegs counter are the only state two members share:
 * setOrderLegs replaces the list and resets the counter to its Count, setOrderLeg appends one leg
 * and increments the counter, and getOrderLeg indexes into the list. Values never set read back as
 * their defaults: null for strings, references and nullable dates, 0 for numbers and false for the
 * one bool.
 */
using System;
using System.Collections; using System.Collections.Generic;
using System.ComponentModel; using System.Linq;

using Apache.NMS;
using Apache.NMS.Util;

namespace OMSMessagingAPI.Messages.Order.Response
{
    /// <summary>
    /// Each field is private and reachable only through its accessor pair below. No accessor locks,
    /// checks ranges or rejects null, so the object carries whatever the last caller wrote into
    /// each field.
    /// </summary>
    public class OrderStatusDTO : OMSDTO
    {
        /// <summary>
        /// Instrument descriptors. These String fields stay null until their setters run, and no
        /// setter trims, checks or normalizes the text it is given.
        /// </summary>
        private String currencyCode;
        private String instrumentType;
        /// <summary>
        /// A double that defaults to 0.0, so a strike that was never set reads the same as a strike
        /// of zero.
        /// </summary>
        private double strikePrice;
        /// <summary>
        /// Nullable, so an absent expiry is null rather than DateTime.MinValue. The explicit null
        /// matches the default, and readers must check HasValue before using the date.
        /// </summary>
        private DateTime? expirationDate = null;
        private String callPut;
        private String style;
        /// <summary>
        /// A numeric transaction identifier kept apart from the String orderID and the String
        /// externalTransID. Each of the three is set on its own, and none is derived from another.
        /// </summary>
        private long transID;
        private String orderID;
        /// <summary>
        /// orderStatus and orderType are plain int codes. Any int is accepted, because nothing here
        /// maps them to an enum or checks them against a list of known values.
        /// </summary>
        private int orderStatus;
        private int orderType;
        /// <summary>
        /// Quantities and prices are binary doubles. Fractional lots are representable, but decimal
        /// values such as 0.1 are not stored exactly, so equality tests on these fields need a
        /// tolerance.
        /// </summary>
        private double qty;
        private double price;
        private double execQty;
        private double execAvgRate;
        /// <summary>
        /// An int rather than a bool. Any integer can be stored, and the class attaches no meaning
        /// to particular values.
        /// </summary>
        private int stopLossTriggered;
        /// <summary>
        /// Stays null unless a caller sets it. It is independent of the header creation time
        /// stamped by the constructor.
        /// </summary>
        private DateTime? orderReplyTime = null;
        /// <summary>
        /// Unlike the other time fields, this one is kept as a String. No parsing or format check
        /// happens here, so its text format depends entirely on the writer.
        /// </summary>
        private String lastVenueModTime;
        private double discloseQty;
        private double triggerPrice;
        private double minFillQty;
        /// <summary>
        /// Stored independently of qty. Setting it does not lower qty, and setting qty does not
        /// touch it.
        /// </summary>
        private double reducedQty;
        private String venueCode;
        /// <summary>
        /// The only bool field, so an unset value reads as false rather than as a distinguishable
        /// "unknown".
        /// </summary>
        private bool itClient;
        /// <summary>
        /// Entering and ordering user/account codes are held as two separate pairs. Nothing copies
        /// one pair into the other, so a reply can carry different values in each.
        /// </summary>
        private String enteringUserCode;
        private String enteringAccountID;
        private String orderingUserCode;
        private String orderingAccountID;
        private int covered;
        private int openClose;
        private String securityCode;
        private int segment;
        private String venueScripCode;
        /// <summary>
        /// priceCondition, productType, buySell and ioc are int codes stored verbatim, with no
        /// check against allowed values.
        /// </summary>
        private int priceCondition;
        private int productType;
        private int buySell;
        private int ioc;
        /// <summary>
        /// One of three separate message slots; the others are venueErrorCode/venueErrorMessage and
        /// ecMessageCode/ecMessage. Writing one slot leaves the other two unchanged.
        /// </summary>
        private String errorMessage;
        private String proClient;
        private String eUser;
        private int terminalID;
        private int mktPhaseCD;
        /// <summary>
        /// tifCD is a String code, while its companion tifDate is a nullable DateTime. Nothing here
        /// requires that a date be present for any particular code.
        /// </summary>
        private String tifCD;
        private int channel;
        private DateTime? tifDate = null;
        /// <summary>
        /// The field and both its accessors share this exact spelling, so callers must use
        /// getProtectionPercetage and setProtectionPercetage as written.
        /// </summary>
        private double protectionPercetage;
        private String series;
        private String tradeCode;
        private int priorityCode;
        private int portfolioID;
        private int orderSource;
        private int legNO;
        /// <summary>
        /// Held as a long, unlike the int flag fields around it, so it can carry values wider than
        /// 32 bits.
        /// </summary>
        private long pendingModify;
        private String userNode;
        /// <summary>
        /// Kept beside execQty and execAvgRate. The class never folds one into the other, so
        /// updating lastExecQty does not add to execQty.
        /// </summary>
        private double lastExecQty;
        private double lastExecPrice;
        private String orderRoute;
        private double marginPct;
        /// <summary>
        /// Their sign is whatever the caller supplies. Neither value is derived here from buySell,
        /// execQty or execAvgRate.
        /// </summary>
        private double signedExecQty;
        private double signedExecValue;
        private String externalTransID;
        private String custodianID;
        private double bookedPrice;
        /// <summary>
        /// Not computed from qty and execQty. For example, with qty 100 and execQty 40,
        /// remainingQty still reads 0 until setRemainingQty is called.
        /// </summary>
        private double remainingQty;
        private int oneTouchOrder;
        /// <summary>
        /// ordReqSerialNo, msgSerialNo, sequenceID and sequenceNumber are four separate long
        /// fields. None is incremented automatically, and each is set only through its own setter.
        /// </summary>
        private long ordReqSerialNo;
        private int anywhereOrder;
        private String venueErrorCode;
        private String venueErrorMessage;
        private int replyType;
        private long msgSerialNo;
        private int orderSubType;
        private String counterUserCode;
        private String omsID;
        private double units;
        private double closingRate;
        private int purchaseType;
        private String depositorySettlement;
        private String dpId;
        private String dpClientCode;
        private String clientid2;
        private String clientid3;
        private String mOH;
        private String folioNumber;
        /// <summary>
        /// Numerator and denominator pairs are stored raw. The class performs no division, so a
        /// zero denominator is held without error.
        /// </summary>
        private double lotSize;
        private double priceNumerator;
        private double priceDenominator;
        private double generalNumerator;
        private double generalDenominator;
        private String ecMessageCode;
        private String ecMessage;
        private String remarks;
        private long sequenceID;
        /// <summary>
        /// The explicit zero initializers from here through pendingSoldQty equal the language
        /// defaults. Removing them would not change any value a fresh instance reports.
        /// </summary>
        private int groupID = 0;
        private int dnc = 0;
        private double boughtQty = 0;
        private double soldQty = 0;
        private double bookedPandL = 0;
        private double frmReceivedBuyQty = 0;
        private double frmReceivedBuyVal = 0;
        private double frmReceivedSellQty = 0;
        private double frmReceivedSellVal = 0;
        private double toBuyVal = 0;
        private double toConvertedBuyQty = 0;
        private double toConvertedBuyVal = 0;
        private double toConvertedSellQty = 0;
        private double toConvertedSellVal = 0;
        private double toSellVal = 0;
        private double pendingBoughtQty = 0;
        /// <summary>
        /// This capitalised SpreadPrice is the field behind getSpreadPrice and setSpreadPrice. Any
        /// rename must keep those two accessors pointing at the same field.
        /// </summary>
        private double SpreadPrice = 0;
        private double pendingSoldQty = 0;
        private long sequenceNumber;
        /// <summary>
        /// Both are reference-typed and start null. Their setters store the caller's object
        /// reference, so later changes to that object show through the getters.
        /// </summary>
        private UserAccountStatus userAccountStatus = null;
        private PortfolioStatus PortfolioDetails = null;
        /// <summary>
        /// periodicity is a long, while daysOrDates, frequency and monthCombination are ints. All
        /// are stored without range checks.
        /// </summary>
        private long periodicity;
        private int daysOrDates;
        private int frequency;
        private int monthCombination;
        private int clientReqMode;
        /// <summary>
        /// Stays null until setOrderLegs or setOrderLeg runs. Code that reads it directly or
        /// through getOrderLegs must allow for null.
        /// </summary>
        private List<RepeatingType> orderLegs = null;
        /// <summary>
        /// A counter kept next to orderLegs rather than read from it. setOrderLegs, setOrderLeg and
        /// setNoLegs update it, and nothing recomputes it from the list afterwards.
        /// </summary>
        private int noLegs;
        private int priceType;
        private double spreadPrice;
        /// <summary>
        /// Independent of triggerPrice. Each has its own setter, and neither overwrites the other.
        /// </summary>
        private double aleriTriggerPrice = 0;
        /// <summary>
        /// Both nullable dates start null. goodTillDate is separate from tifDate, and setting one
        /// does not fill the other.
        /// </summary>
        private DateTime? triggeredTime = null;
        private DateTime? goodTillDate = null;
        /// <summary>
        /// Independent of noLegs, the list size and legNO. Adding legs does not change it.
        /// </summary>
        private int totalLegNo;
        /// <summary>
        /// Lower-case string is the same type as String, so these fields behave like the String
        /// fields above.
        /// </summary>
        private string eventId;
        private string eventType;
        private string lmUniqueID;
        private string condition;
        private int indexOrSymbol;
        private int subProductType;

        /// <summary>
        /// The header is created here so that every instance carries a message type and creation
        /// time before any other field is set.
        /// </summary>
        public OrderStatusDTO()
        {
            // A new header is built for each instance, so no two DTOs share or overwrite one
            // header.
            OMSDTOHeader omsDTOHeader = new OMSDTOHeader();
            // DateTime.Now gives local time, captured when the object is constructed, not when it
            // is sent or received.
            omsDTOHeader.setCreationTime(DateTime.Now);
            // The message type comes from MessageTypes.getMessageType for
            // MessageType.ORDER_STATUS, which ties this DTO to order-status traffic.
            omsDTOHeader.setMessageType(MessageTypes.getMessageType(MessageType.ORDER_STATUS));
            // The header is handed to the inherited setter only after both values are in place.
            setDTOHeader(omsDTOHeader);
        }

        /// <summary>
        /// Returns 0 until setSpreadPrice is called, because SpreadPrice is initialised to zero.
        /// </summary>
        public double getSpreadPrice()
        {
            return SpreadPrice;
        }


        /// <summary>
        /// Stores the value as given. Negative or zero spreads are not rejected.
        /// </summary>
        public void setSpreadPrice(double SpreadPrice)
        {
            this.SpreadPrice = SpreadPrice;
        }


        /// <summary>
        /// Reads sequenceNumber, which is a different field from sequenceID read by getSequenceID.
        /// </summary>
        public long getSequenceNumber()
        {
            return sequenceNumber;
        }


        /// <summary>
        /// Overwrites only sequenceNumber. sequenceID, msgSerialNo and ordReqSerialNo stay
        /// unchanged.
        /// </summary>
        public void setSequenceNumber(long sequenceNumber)
        {
            this.sequenceNumber = sequenceNumber;
        }


        /// <summary>
        /// Returns 0 on a fresh instance, since nothing assigns sequenceID except setSequenceID.
        /// </summary>
        public long getSequenceID()
        {
            return sequenceID;
        }


        public void setSequenceID(long sequenceID)
        {
            this.sequenceID = sequenceID;
        }


        /// <summary>
        /// Null until setRemarks runs. An empty string and null are stored and returned as given.
        /// </summary>
        public String getRemarks()
        {
            return remarks;
        }


        public void setRemarks(String remarks)
        {
            this.remarks = remarks;
        }


        /// <summary>
        /// subProductType is held apart from productType, and neither accessor reads or writes the
        /// other.
        /// </summary>
        public int getSubProductType()
        {
            return subProductType;
        }


        public void setSubProductType(int subProductType)
        {
            this.subProductType = subProductType;
        }


        /// <summary>
        /// Pairs with setEcMessage, but the two are independent, so a code can be stored without a
        /// message or the other way round.
        /// </summary>
        public void setEcMessageCode(String ecMessageCode)
        {
            this.ecMessageCode = ecMessageCode;
        }

        public String getEcMessageCode()
        {
            return ecMessageCode;
        }

        public void setEcMessage(String ecMessage)
        {
            this.ecMessage = ecMessage;
        }

        public String getEcMessage()
        {
            return ecMessage;
        }

        /// <summary>
        /// Stored as a double with no check that it is positive. The class does not use it to scale
        /// qty or any other quantity.
        /// </summary>
        public void setLotSize(double lotSize)
        {
            this.lotSize = lotSize;
        }

        public double getLotSize()
        {
            return lotSize;
        }

        /// <summary>
        /// Raw numerator. No accessor combines it with priceDenominator, so any ratio is computed
        /// by the reader.
        /// </summary>
        public void setPriceNumerator(double priceNumerator)
        {
            this.priceNumerator = priceNumerator;
        }

        public double getPriceNumerator()
        {
            return priceNumerator;
        }

        /// <summary>
        /// A zero denominator is stored without complaint, because no division happens inside this
        /// class.
        /// </summary>
        public void setPriceDenominator(double priceDenominator)
        {
            this.priceDenominator = priceDenominator;
        }

        public double getPriceDenominator()
        {
            return priceDenominator;
        }

        /// <summary>
        /// Like the price pair, the general numerator and denominator are kept raw and never
        /// combined here.
        /// </summary>
        public void setGeneralNumerator(double generalNumerator)
        {
            this.generalNumerator = generalNumerator;
        }

        public double getGeneralNumerator()
        {
            return generalNumerator;
        }

        public void setGeneralDenominator(double generalDenominator)
        {
            this.generalDenominator = generalDenominator;
        }

        public double getGeneralDenominator()
        {
            return generalDenominator;
        }

        /// <summary>
        /// Folio text is stored verbatim and returned as the same string reference.
        /// </summary>
        public void setFolioNumber(String folioNumber)
        {
            this.folioNumber = folioNumber;
        }

        public String getFolioNumber()
        {
            return folioNumber;
        }

        /// <summary>
        /// The accessors are spelled MOH while the field is mOH. Callers must use setMOH and getMOH
        /// with this casing, since C# names are case-sensitive.
        /// </summary>
        public void setMOH(String mOH)
        {
            this.mOH = mOH;
        }

        public String getMOH()
        {
            return mOH;
        }

        /// <summary>
        /// clientid2 and clientid3 are separate slots with their own accessors, and neither falls
        /// back to the other when null.
        /// </summary>
        public void setClientid2(String clientid2)
        {
            this.clientid2 = clientid2;
        }

        public String getClientid2()
        {
            return clientid2;
        }

        public void setClientid3(String clientid3)
        {
            this.clientid3 = clientid3;
        }

        public String getClientid3()
        {
            return clientid3;
        }

        /// <summary>
        /// Any int is accepted as the purchase type code.
        /// </summary>
        public void setPurchaseType(int purchaseType)
        {
            this.purchaseType = purchaseType;
        }

        public int getPurchaseType()
        {
            return purchaseType;
        }

        /// <summary>
        /// Stored as a String code with no check against allowed values.
        /// </summary>
        public void setDepositorySettlement(String depositorySettlement)
        {
            this.depositorySettlement = depositorySettlement;
        }

        public String getDepositorySettlement()
        {
            return depositorySettlement;
        }

        /// <summary>
        /// dpId and dpClientCode are independent strings, and setting one leaves the other
        /// unchanged.
        /// </summary>
        public void setDpId(String dpId)
        {
            this.dpId = dpId;
        }

        public String getDpId()
        {
            return dpId;
        }

        public void setDpClientCode(String dpClientCode)
        {
            this.dpClientCode = dpClientCode;
        }

        public String getDpClientCode()
        {
            return dpClientCode;
        }

        //   /**
        //		* @return the currencyCode
        //		*/
        public String getCurrencyCode()
        {
            // Null when the currency was never supplied. Callers formatting amounts must handle
            // that case.
            return currencyCode;
        }


        //
        //		/**
        //		* @param currencyCode
        //		*            the currencyCode to set
        //		*/
        public void setCurrencyCode(String currencyCode)
        {
            this.currencyCode = currencyCode;
        }


        //
        //		/**
        //		* @return the transID
        //		*/
        public long getTransID()
        {
            // Returns 0 for an instance whose transID was never set, the same value a genuine
            // transaction number 0 would give.
            return transID;
        }


        //
        //		/**
        //		* @param transID
        //		*            the transID to set
        //		*/
        public void setTransID(long transID)
        {
            this.transID = transID;
        }


        //
        //		/**
        //		* @return the itClient
        //		*/
        public bool getItClient()
        {
            // Reads false both for an explicit false and for a never-set value.
            return itClient;
        }


        //
        //		/**
        //		* @param itClient
        //		*            the itClient to set
        //		*/
        public void setItClient(bool itClient)
        {
            this.itClient = itClient;
        }


        //
        //		/**
        //		* @return the orderID
        //		*/
        public String getOrderID()
        {
            // Returns the same string reference that setOrderID stored.
            return orderID;
        }


        //
        //		/**
        //		* @param orderID
        //		*            the orderID to set
        //		*/
        public void setOrderID(String orderID)
        {
            this.orderID = orderID;
        }


        //
        //		/**
        //		* @return the enteringUserCode
        //		*/
        public String getEnteringUserCode()
        {
            // Independent of orderingUserCode. The two are never synchronised.
            return enteringUserCode;
        }


        //
        //		/**
        //		* @param enteringUserCode
        //		*            the enteringUserCode to set
        //		*/
        public void setEnteringUserCode(String enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }


        //
        //		/**
        //		* @return the enteringAccountID
        //		*/
        public String getEnteringAccountID()
        {
            return enteringAccountID;
        }


        //
        //		/**
        //		* @param enteringAccountID
        //		*            the enteringAccountID to set
        //		*/
        public void setEnteringAccountID(String enteringAccountID)
        {
            this.enteringAccountID = enteringAccountID;
        }


        //
        //		/**
        //		* @return the orderingUserCode
        //		*/
        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }


        //
        //		/**
        //		* @param orderingUserCode
        //		*            the orderingUserCode to set
        //		*/
        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }


        //
        //		/**
        //		* @return the orderingAccountID
        //		*/
        public String getOrderingAccountID()
        {
            return orderingAccountID;
        }


        //
        //		/**
        //		* @param orderingAccountID
        //		*            the orderingAccountID to set
        //		*/
        public void setOrderingAccountID(String orderingAccountID)
        {
            this.orderingAccountID = orderingAccountID;
        }


        //
        //		/**
        //		* @return the orderType
        //		*/
        public int getOrderType()
        {
            // The int code is returned as stored, with no mapping to a named type.
            return orderType;
        }


        //
        //		/**
        //		* @param orderType
        //		*            the orderType to set
        //		*/
        public void setOrderType(int orderType)
        {
            this.orderType = orderType;
        }


        //
        //		/**
        //		* @return the covered
        //		*/
        public int getCovered()
        {
            return covered;
        }


        //
        //		/**
        //		* @param covered
        //		*            the covered to set
        //		*/
        public void setCovered(int covered)
        {
            this.covered = covered;
        }


        //
        //		/**
        //		* @return the openClose
        //		*/
        public int getOpenClose()
        {
            return openClose;
        }


        //
        //		/**
        //		* @param openClose
        //		*            the openClose to set
        //		*/
        public void setOpenClose(int openClose)
        {
            this.openClose = openClose;
        }


        //
        //		/**
        //		* @return the venueCode
        //		*/
        public String getVenueCode()
        {
            return venueCode;
        }


        //
        //		/**
        //		* @param venueCode
        //		*            the venueCode to set
        //		*/
        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }


        //
        //		/**
        //		* @return the securityCode
        //		*/
        public String getSecurityCode()
        {
            // securityCode, venueScripCode and venueCode are kept as separate strings, and none is
            // looked up from another.
            return securityCode;
        }


        //
        //		/**
        //		* @param securityCode
        //		*            the securityCode to set
        //		*/
        public void setSecurityCode(String securityCode)
        {
            this.securityCode = securityCode;
        }


        //
        //		/**
        //		* @return the segment
        //		*/
        public int getSegment()
        {
            return segment;
        }


        //
        //		/**
        //		* @param segment
        //		*            the segment to set
        //		*/
        public void setSegment(int segment)
        {
            this.segment = segment;
        }


        //
        //		/**
        //		* @return the venueScripCode
        //		*/
        public String getVenueScripCode()
        {
            return venueScripCode;
        }


        //
        //		/**
        //		* @param venueScripCode
        //		*            the venueScripCode to set
        //		*/
        public void setVenueScripCode(String venueScripCode)
        {
            this.venueScripCode = venueScripCode;
        }


        //
        //		/**
        //		* @return the qty
        //		*/
        public double getQty()
        {
            return qty;
        }


        //
        //		/**
        //		* @param qty
        //		*            the qty to set
        //		*/
        public void setQty(double qty)
        {
            // Overwrites qty only. execQty, remainingQty and reducedQty keep their earlier values.
            this.qty = qty;
        }


        //
        //		/**
        //		* @return the price
        //		*/
        public double getPrice()
        {
            return price;
        }


        //
        //		/**
        //		* @param price
        //		*            the price to set
        //		*/
        public void setPrice(double price)
        {
            // Stores the price unrounded; no tick-size or lotSize rounding is applied.
            this.price = price;
        }


        //
        //		/**
        //		* @return the priceCondition
        //		*/
        public int getPriceCondition()
        {
            return priceCondition;
        }


        //
        //		/**
        //		* @param priceCondition
        //		*            the priceCondition to set
        //		*/
        public void setPriceCondition(int priceCondition)
        {
            this.priceCondition = priceCondition;
        }


        //
        //		/**
        //		* @return the productType
        //		*/
        public int getProductType()
        {
            return productType;
        }


        //
        //		/**
        //		* @param productType
        //		*            the productType to set
        //		*/
        public void setProductType(int productType)
        {
            this.productType = productType;
        }


        //
        //		/**
        //		* @return the buySell
        //		*/
        public int getBuySell()
        {
            return buySell;
        }


        //
        //		/**
        //		* @param buySell
        //		*            the buySell to set
        //		*/
        public void setBuySell(int buySell)
        {
            // Any int is stored, and the sign of signedExecQty is not adjusted to match.
            this.buySell = buySell;
        }


        //
        //		/**
        //		* @return the ioc
        //		*/
        public int getIoc()
        {
            return ioc;
        }


        //
        //		/**
        //		* @param ioc
        //		*            the ioc to set
        //		*/
        public void setIoc(int ioc)
        {
            this.ioc = ioc;
        }


        //
        //		/**
        //		* @return the discloseQty
        //		*/
        public double getDiscloseQty()
        {
            return discloseQty;
        }


        //
        //		/**
        //		* @param discloseQty
        //		*            the discloseQty to set
        //		*/
        public void setDiscloseQty(double discloseQty)
        {
            this.discloseQty = discloseQty;
        }


        //
        //		/**
        //		* @return the triggerPrice
        //		*/
        public double getTriggerPrice()
        {
            return triggerPrice;
        }


        //
        //		/**
        //		* @param triggerPrice
        //		*            the triggerPrice to set
        //		*/
        public void setTriggerPrice(double triggerPrice)
        {
            // Overwrites triggerPrice only. aleriTriggerPrice and stopLossTriggered are left as
            // they were.
            this.triggerPrice = triggerPrice;
        }


        //
        //		/**
        //		* @return the errorMessage
        //		*/
        public String getErrorMessage()
        {
            return errorMessage;
        }


        //
        //		/**
        //		* @param errorMessage
        //		*            the errorMessage to set
        //		*/
        public void setErrorMessage(String errorMessage)
        {
            // Does not clear venueErrorMessage or ecMessage, so a reply can carry text in more
            // than one slot.
            this.errorMessage = errorMessage;
        }

        //
        //		/**
        //		* @return the proClient
        //		*/
        public String getProClient()
        {
            return proClient;
        }


        //
        //		/**
        //		* @param proClient
        //		*            the proClient to set
        //		*/
        public void setProClient(String proClient)
        {
            this.proClient = proClient;
        }

        //
        //		/**
        //		* @return the eUser
        //		*/
        public String getEUser()
        {
            return eUser;
        }


        //
        //		/**
        //		* @param eUser
        //		*            the eUser to set
        //		*/
        public void setEUser(String eUser)
        {
            this.eUser = eUser;
        }

        //
        //		/**
        //		* @return the terminalID
        //		*/
        public int getTerminalID()
        {
            return terminalID;
        }


        //
        //		/**
        //		* @param terminalID
        //		*            the terminalID to set
        //		*/
        public void setTerminalID(int terminalID)
        {
            this.terminalID = terminalID;
        }

        //
        //		/**
        //		* @return the mktPhaseCD
        //		*/
        public int getMktPhaseCD()
        {
            return mktPhaseCD;
        }


        //
        //		/**
        //		* @param mktPhaseCD
        //		*            the mktPhaseCD to set
        //		*/
        public void setMktPhaseCD(int mktPhaseCD)
        {
            this.mktPhaseCD = mktPhaseCD;
        }
        //
        //		/**
        //		* @return the tifCD
        //		*/
        public String getTifCD()
        {
            return tifCD;
        }


        //
        //		/**
        //		* @param tifCD
        //		*            the tifCD to set
        //		*/
        public void setTifCD(String tifCD)
        {
            this.tifCD = tifCD;
        }

        //
        //		/**
        //		* @return the channel
        //		*/
        public int getChannel()
        {
            return channel;
        }


        //
        //		/**
        //		* @param channel
        //		*            the channel to set
        //		*/
        public void setChannel(int channel)
        {
            this.channel = channel;
        }

        //
        //		/**
        //		* @return the tifDate
        //		*/
        public DateTime? getTifDate()
        {
            // Returns null unless setTifDate received a value. A nullable argument lets callers
            // clear it again with null.
            return tifDate;
        }


        //
        //		/**
        //		* @param tifDate
        //		*            the tifDate to set
        //		*/
        public void setTifDate(DateTime? tifDate)
        {
            // Accepts null, which resets the date to absent.
            this.tifDate = tifDate;
        }

        //
        //		/**
        //		* @return the protectionPercetage
        //		*/
        public double getProtectionPercetage()
        {
            return protectionPercetage;
        }


        //
        //		/**
        //		* @param protectionPercetage
        //		*            the protectionPercetage to set
        //		*/
        public void setProtectionPercetage(double protectionPercetage)
        {
            this.protectionPercetage = protectionPercetage;
        }

        //
        //		/**
        //		* @return the series
        //		*/
        public String getSeries()
        {
            return series;
        }


        //
        //		/**
        //		* @param series
        //		*            the series to set
        //		*/
        public void setSeries(String series)
        {
            this.series = series;
        }

        //
        //		/**
        //		* @return the tradeCode
        //		*/
        public String getTradeCode()
        {
            return tradeCode;
        }


        //
        //		/**
        //		* @param tradeCode
        //		*            the tradeCode to set
        //		*/
        public void setTradeCode(String tradeCode)
        {
            this.tradeCode = tradeCode;
        }

        //
        //		/**
        //		* @return the priorityCode
        //		*/
        public int getPriorityCode()
        {
            return priorityCode;
        }


        //
        //		/**
        //		* @param priorityCode
        //		*            the priorityCode to set
        //		*/
        public void setPriorityCode(int priorityCode)
        {
            this.priorityCode = priorityCode;
        }

        //
        //		/**
        //		* @return the portfolioID
        //		*/
        public int getPortfolioID()
        {
            return portfolioID;
        }


        //
        //		/**
        //		* @param portfolioID
        //		*            the portfolioID to set
        //		*/
        public void setPortfolioID(int portfolioID)
        {
            this.portfolioID = portfolioID;
        }

        //
        //		/**
        //		* @return the orderSource
        //		*/
        public int getOrderSource()
        {
            return orderSource;
        }


        //
        //		/**
        //		* @param orderSource
        //		*            the orderSource to set
        //		*/
        public void setOrderSource(int orderSource)
        {
            this.orderSource = orderSource;
        }

        //
        //		/**
        //		* @return the minFillQty
        //		*/
        public double getMinFillQty()
        {
            return minFillQty;
        }


        //
        //		/**
        //		* @param minFillQty
        //		*            the minFillQty to set
        //		*/
        public void setMinFillQty(double minFillQty)
        {
            this.minFillQty = minFillQty;
        }


        //
        //		/**
        //		* @return the legNO
        //		*/
        public int getLegNO()
        {
            // Per-leg number kept separately from noLegs and totalLegNo, and not updated when legs
            // are added.
            return legNO;
        }


        //
        //		/**
        //		* @param legNO
        //		*            the legNO to set
        //		*/
        public void setLegNO(int legNO)
        {
            this.legNO = legNO;
        }

        //
        //		/**
        //		* @return the pendingModify
        //		*/
        public long getPendingModify()
        {
            // Returned as a long, matching the field type.
            return pendingModify;
        }


        //
        //		/**
        //		* @param pendingModify
        //		*            the pendingModify to set
        //		*/
        public void setPendingModify(long pendingModify)
        {
            this.pendingModify = pendingModify;
        }

        //
        //		/**
        //		* @return the execQty
        //		*/
        public double getExecQty()
        {
            return execQty;
        }


        //
        //		/**
        //		* @param execQty
        //		*            the execQty to set
        //		*/
        public void setExecQty(double execQty)
        {
            // Replaces execQty outright rather than adding to it. For example, calling
            // setExecQty(30) after setExecQty(40) leaves 30, not 70.
            this.execQty = execQty;
        }

        //
        //		/**
        //		* @return the execAvgRate
        //		*/
        public double getExecAvgRate()
        {
            return execAvgRate;
        }


        //
        //		/**
        //		* @param execAvgRate
        //		*            the execAvgRate to set
        //		*/
        public void setExecAvgRate(double execAvgRate)
        {
            // The average rate is taken as supplied; the class does not recompute it from
            // lastExecQty and lastExecPrice.
            this.execAvgRate = execAvgRate;
        }

        //
        //		/**
        //		* @return the orderStatus
        //		*/
        public int getOrderStatus()
        {
            return orderStatus;
        }


        //
        //		/**
        //		* @param orderStatus
        //		*            the orderStatus to set
        //		*/
        public void setOrderStatus(int orderStatus)
        {
            // The status code is replaced on each call, and no earlier value is kept.
            this.orderStatus = orderStatus;
        }

        //
        //		/**
        //		* @return the stopLossTriggered
        //		*/
        public int getStopLossTriggered()
        {
            return stopLossTriggered;
        }


        //
        //		/**
        //		* @param stopLossTriggered
        //		*            the stopLossTriggered to set
        //		*/
        public void setStopLossTriggered(int stopLossTriggered)
        {
            this.stopLossTriggered = stopLossTriggered;
        }

        //
        //		/**
        //		* @return the orderReplyTime
        //		*/
        public DateTime? getOrderReplyTime()
        {
            return orderReplyTime;
        }


        //
        //		/**
        //		* @param orderReplyTime
        //		*            the orderReplyTime to set
        //		*/
        public void setOrderReplyTime(DateTime? orderReplyTime)
        {
            // Accepts null, so a reply time can be cleared after it was set.
            this.orderReplyTime = orderReplyTime;
        }

        //
        //		/**
        //		* @return the lastVenueModTime
        //		*/
        public String getLastVenueModTime()
        {
            return lastVenueModTime;
        }


        //
        //		/**
        //		* @param lastVenueModTime
        //		*            the lastVenueModTime to set
        //		*/
        public void setLastVenueModTime(String lastVenueModTime)
        {
            // Stored as text, so an unparseable value is kept without error.
            this.lastVenueModTime = lastVenueModTime;
        }

        //
        //		/**
        //		* @return the strikePrice
        //		*/
        public double getStrikePrice()
        {
            return strikePrice;
        }


        //
        //		/**
        //		* @param strikePrice
        //		*            the strikePrice to set
        //		*/
        public void setStrikePrice(double strikePrice)
        {
            this.strikePrice = strikePrice;
        }

        //
        //		/**
        //		* @return the reducedQty
        //		*/
        public double getReducedQty()
        {
            return reducedQty;
        }


        //
        //		/**
        //		* @param reducedQty
        //		*            the reducedQty to set
        //		*/
        public void setReducedQty(double reducedQty)
        {
            this.reducedQty = reducedQty;
        }

        //
        //		/**
        //		* @return the instrumentType
        //		*/
        public String getInstrumentType()
        {
            return instrumentType;
        }


        //
        //		/**
        //		* @param instrumentType
        //		*            the instrumentType to set
        //		*/
        public void setInstrumentType(String instrumentType)
        {
            this.instrumentType = instrumentType;
        }


        //
        //		/**
        //		* @return the expirationDate
        //		*/
        public DateTime? getExpirationDate()
        {
            return expirationDate;
        }


        //
        //		/**
        //		* @param expirationDate
        //		*            the expirationDate to set
        //		*/
        public void setExpirationDate(DateTime? expirationDate)
        {
            // Accepts null to mark the expiry as absent.
            this.expirationDate = expirationDate;
        }


        //
        //		/**
        //		* @return the callPut
        //		*/
        public String getCallPut()
        {
            return callPut;
        }


        //
        //		/**
        //		* @param callPut
        //		*            the callPut to set
        //		*/
        public void setCallPut(String callPut)
        {
            this.callPut = callPut;
        }


        //
        //		/**
        //		* @return the style
        //		*/
        public String getStyle()
        {
            return style;
        }


        //
        //		/**
        //		* @param style
        //		*            the style to set
        //		*/
        public void setStyle(String style)
        {
            this.style = style;
        }


        //
        //		/**
        //		* @return the userNode
        //		*/
        public String getUserNode()
        {
            return userNode;
        }


        //
        //		/**
        //		* @param userNode
        //		*            the userNode to set
        //		*/
        public void setUserNode(String userNode)
        {
            this.userNode = userNode;
        }

        //
        //		/**
        //		* @return the lastExecQty
        //		*/
        public double getLastExecQty()
        {
            return lastExecQty;
        }


        //
        //		/**
        //		* @param lastExecQty
        //		*            the lastExecQty to set
        //		*/
        public void setLastExecQty(double lastExecQty)
        {
            // Does not change execQty or remainingQty, which must be set separately when a fill is
            // recorded.
            this.lastExecQty = lastExecQty;
        }

        //
        //		/**
        //		* @return the lastExecPrice
        //		*/
        public double getLastExecPrice()
        {
            return lastExecPrice;
        }


        //
        //		/**
        //		* @param lastExecPrice
        //		*            the lastExecPrice to set
        //		*/
        public void setLastExecPrice(double lastExecPrice)
        {
            this.lastExecPrice = lastExecPrice;
        }


        //
        //		/**
        //		* @return the externalTransID
        //		*/
        public String getExternalTransID()
        {
            return externalTransID;
        }


        //
        //		/**
        //		* @param externalTransID
        //		*            the externalTransID to set
        //		*/
        public void setExternalTransID(String externalTransID)
        {
            this.externalTransID = externalTransID;
        }

        //
        //		/**
        //		* @return the custodianID
        //		*/
        public String getCustodianID()
        {
            return custodianID;
        }


        //
        //		/**
        //		* @param custodianID
        //		*            the custodianID to set
        //		*/
        public void setCustodianID(String custodianID)
        {
            this.custodianID = custodianID;
        }

        //
        //		/**
        //		* @return the bookedPrice
        //		*/
        public double getBookedPrice()
        {
            return bookedPrice;
        }


        //
        //		/**
        //		* @param bookedPrice
        //		*            the bookedPrice to set
        //		*/
        public void setBookedPrice(double bookedPrice)
        {
            this.bookedPrice = bookedPrice;
        }

        //
        //		/**
        //		* @return the orderRoute
        //		*/
        public String getOrderRoute()
        {
            return orderRoute;
        }


        //
        //		/**
        //		* @param orderRoute
        //		*            the orderRoute to set
        //		*/
        public void setOrderRoute(String orderRoute)
        {
            this.orderRoute = orderRoute;
        }

        //
        //		/**
        //		* @return the marginPct
        //		*/
        public double getMarginPct()
        {
            return marginPct;
        }


        //
        //		/**
        //		* @param marginPct
        //		*            the marginPct to set
        //		*/
        public void setMarginPct(double marginPct)
        {
            this.marginPct = marginPct;
        }

        //
        //		/**
        //		* @return the signedExecQty
        //		*/
        public double getSignedExecQty()
        {
            return signedExecQty;
        }


        //
        //		/**
        //		* @param signedExecQty
        //		*            the signedExecQty to set
        //		*/
        public void setSignedExecQty(double signedExecQty)
        {
            // The sign is kept exactly as passed; buySell is not consulted.
            this.signedExecQty = signedExecQty;
        }

        //
        //		/**
        //		* @return the signedExecValue
        //		*/
        public double getSignedExecValue()
        {
            return signedExecValue;
        }


        //
        //		/**
        //		* @param signedExecValue
        //		*            the signedExecValue to set
        //		*/
        public void setSignedExecValue(double signedExecValue)
        {
            this.signedExecValue = signedExecValue;
        }


        //
        //		/**
        //		* @return the remainingQty
        //		*/
        public double getRemainingQty()
        {
            return remainingQty;
        }


        //
        //		/**
        //		* @param remainingQty
        //		*            the remainingQty to set
        //		*/
        public void setRemainingQty(double remainingQty)
        {
            // Stored directly, so it can disagree with qty minus execQty if callers set them
            // inconsistently.
            this.remainingQty = remainingQty;
        }

        //
        //		/**
        //		* @return the oneTouchOrder
        //		*/
        public int getOneTouchOrder()
        {
            return oneTouchOrder;
        }


        //
        //		/**
        //		* @param oneTouchOrder
        //		*            the oneTouchOrder to set
        //		*/
        public void setOneTouchOrder(int oneTouchOrder)
        {
            this.oneTouchOrder = oneTouchOrder;
        }

        //
        //		/**
        //		* @return the ordReqSerialNo
        //		*/

        public long getOrdReqSerialNo()
        {
            return ordReqSerialNo;
        }


        //
        //		/**
        //		* @param ordReqSerialNo
        //		*            the ordReqSerialNo to set
        //		*/
        public void setOrdReqSerialNo(long ordReqSerialNo)
        {
            // Overwrites only ordReqSerialNo; msgSerialNo and the sequence fields are untouched.
            this.ordReqSerialNo = ordReqSerialNo;
        }

        //
        //		/**
        //		* @return the anywhereOrder
        //		*/
        public int getAnywhereOrder()
        {
            return anywhereOrder;
        }


        //
        //		/**
        //		* @param anywhereOrder
        //		*            the anywhereOrder to set
        //		*/
        public void setAnywhereOrder(int anywhereOrder)
        {
            this.anywhereOrder = anywhereOrder;
        }


        //
        //		/**
        //		* @return the venueErrorCode
        //		*/
        public String getVenueErrorCode()
        {
            return venueErrorCode;
        }


        //
        //		/**
        //		* @param venueErrorCode
        //		*            the venueErrorCode to set
        //		*/
        public void setVenueErrorCode(String venueErrorCode)
        {
            // venueErrorCode and venueErrorMessage are set through separate calls, so one can be
            // updated without the other.
            this.venueErrorCode = venueErrorCode;
        }

        //
        //		/**
        //		* @return the venueErrorMessage
        //		*/
        public String getVenueErrorMessage()
        {
            return venueErrorMessage;
        }


        //
        //		/**
        //		* @param venueErrorMessage
        //		*            the venueErrorMessage to set
        //		*/
        public void setVenueErrorMessage(String venueErrorMessage)
        {
            this.venueErrorMessage = venueErrorMessage;
        }

        //
        //		/**
        //		* @return the replyType
        //		*/	    
        public int getReplyType()
        {
            return replyType;
        }


        //
        //		/**
        //		* @param replyType
        //		*            the replyType to set
        //		*/
        public void setReplyType(int replyType)
        {
            this.replyType = replyType;
        }

        //
        //		/**
        //		* @return the msgSerialNo
        //		*/
        public long getMsgSerialNo()
        {
            return msgSerialNo;
        }


        //
        //		/**
        //		* @param msgSerialNo
        //		*            the msgSerialNo to set
        //		*/
        public void setMsgSerialNo(long msgSerialNo)
        {
            // No check for a decreasing value, so an earlier serial number can be stored over a
            // later one.
            this.msgSerialNo = msgSerialNo;
        }

        //
        //		/**
        //		* @return the orderSubType
        //		*/
        public int getOrderSubType()
        {
            return orderSubType;
        }


        //
        //		/**
        //		* @param orderSubType
        //		*            the orderSubType to set
        //		*/
        public void setOrderSubType(int orderSubType)
        {
            this.orderSubType = orderSubType;
        }

        //
        //		/**
        //		* @return the counterUserCode
        //		*/
        public String getCounterUserCode()
        {
            return counterUserCode;
        }


        //
        //		/**
        //		* @param counterUserCode
        //		*            the counterUserCode to set
        //		*/
        public void setCounterUserCode(String counterUserCode)
        {
            this.counterUserCode = counterUserCode;
        }

        //
        //		/**
        //		* @return the omsID
        //		*/
        public String getOmsID()
        {
            return omsID;
        }


        //
        //		/**
        //		* @param omsID
        //		*            the omsID to set
        //		*/
        public void setOmsID(String omsID)
        {
            this.omsID = omsID;
        }

        //
        //		/**
        //		* @return the units
        //		*/
        public double getUnits()
        {
            return units;
        }


        //
        //		/**
        //		* @param units
        //		*            the units to set
        //		*/
        public void setUnits(double units)
        {
            this.units = units;
        }

        //
        //		/**
        //		* @return the ClosingRate
        //		*/
        public double getClosingRate()
        {
            return closingRate;
        }


        //
        //		/**
        //		* @param ClosingRate
        //		*            the ClosingRate to set
        //		*/
        public void setClosingRate(double ClosingRate)
        {
            // The parameter is spelled ClosingRate, but it is written to the lower-case
            // closingRate field that getClosingRate returns.
            this.closingRate = ClosingRate;
        }


        public int getGroupID()
        {
            // Returns 0 on a fresh instance, from the field's explicit initializer.
            return groupID;
        }


        //
        //		/**
        //		* @param groupID
        //		*            the groupID to set
        //		*/
        public void setGroupID(int groupID)
        {
            this.groupID = groupID;
        }


        //
        //		/**
        //		* @return the dnc
        //		*/
        public int getDnc()
        {
            return dnc;
        }


        //
        //		/**
        //		* @param dnc
        //		*            the dnc to set
        //		*/
        public void setDnc(int dnc)
        {
            this.dnc = dnc;
        }


        //
        //		/**
        //		* @return the boughtQty
        //		*/
        public double getBoughtQty()
        {
            return boughtQty;
        }


        //
        //		/**
        //		* @param boughtQty
        //		*            the boughtQty to set
        //		*/
        public void setBoughtQty(double boughtQty)
        {
            // Position figures from here through pendingSoldQty are stored independently. For
            // example, setting boughtQty 10 and soldQty 4 does not alter bookedPandL or
            // pendingBoughtQty.
            this.boughtQty = boughtQty;
        }


        //
        //		/**
        //		* @return the soldQty
        //		*/
        public double getSoldQty()
        {
            return soldQty;
        }


        //
        //		/**
        //		* @param soldQty
        //		*            the soldQty to set
        //		*/
        public void setSoldQty(double soldQty)
        {
            this.soldQty = soldQty;
        }


        //
        //		/**
        //		* @return the bookedPandL
        //		*/
        public double getBookedPandL()
        {
            return bookedPandL;
        }


        //
        //		/**
        //		* @param bookedPandL
        //		*            the bookedPandL to set
        //		*/
        public void setBookedPandL(double bookedPandL)
        {
            // bookedPandL is not computed from the bought, sold or value fields; it holds whatever
            // was last passed in.
            this.bookedPandL = bookedPandL;
        }


        //
        //		/**
        //		* @return the frmReceivedBuyQty
        //		*/
        public double getFrmReceivedBuyQty()
        {
            return frmReceivedBuyQty;
        }


        //
        //		/**
        //		* @param frmReceivedBuyQty
        //		*            the frmReceivedBuyQty to set
        //		*/
        public void setFrmReceivedBuyQty(double frmReceivedBuyQty)
        {
            this.frmReceivedBuyQty = frmReceivedBuyQty;
        }


        //
        //		/**
        //		* @return the frmReceivedBuyVal
        //		*/
        public double getFrmReceivedBuyVal()
        {
            return frmReceivedBuyVal;
        }


        //
        //		/**
        //		* @param frmReceivedBuyVal
        //		*            the frmReceivedBuyVal to set
        //		*/
        public void setFrmReceivedBuyVal(double frmReceivedBuyVal)
        {
            this.frmReceivedBuyVal = frmReceivedBuyVal;
        }


        //
        //		/**
        //		* @return the frmReceivedSellQty
        //		*/
        public double getFrmReceivedSellQty()
        {
            return frmReceivedSellQty;
        }


        //
        //		/**
        //		* @param frmReceivedSellQty
        //		*            the frmReceivedSellQty to set
        //		*/
        public void setFrmReceivedSellQty(double frmReceivedSellQty)
        {
            this.frmReceivedSellQty = frmReceivedSellQty;
        }


        //
        //		/**
        //		* @return the frmReceivedSellVal
        //		*/
        public double getFrmReceivedSellVal()
        {
            return frmReceivedSellVal;
        }


        //
        //		/**
        //		* @param frmReceivedSellVal
        //		*            the frmReceivedSellVal to set
        //		*/
        public void setFrmReceivedSellVal(double frmReceivedSellVal)
        {
            this.frmReceivedSellVal = frmReceivedSellVal;
        }


        //
        //		/**
        //		* @return the toBuyVal
        //		*/
        public double getToBuyVal()
        {
            return toBuyVal;
        }


        //
        //		/**
        //		* @param toBuyVal
        //		*            the toBuyVal to set
        //		*/
        public void setToBuyVal(double toBuyVal)
        {
            // toBuyVal and toSellVal are stored apart from the toConverted and frmReceived
            // quantity/value pairs, and no total is formed here.
            this.toBuyVal = toBuyVal;
        }


        //
        //		/**
        //		* @return the toConvertedBuyQty
        //		*/
        public double getToConvertedBuyQty()
        {
            return toConvertedBuyQty;
        }


        //
        //		/**
        //		* @param toConvertedBuyQty
        //		*            the toConvertedBuyQty to set
        //		*/
        public void setToConvertedBuyQty(double toConvertedBuyQty)
        {
            this.toConvertedBuyQty = toConvertedBuyQty;
        }


        //
        //		/**
        //		* @return the toConvertedBuyVal
        //		*/
        public double getToConvertedBuyVal()
        {
            return toConvertedBuyVal;
        }


        //
        //		/**
        //		* @param toConvertedBuyVal
        //		*            the toConvertedBuyVal to set
        //		*/
        public void setToConvertedBuyVal(double toConvertedBuyVal)
        {
            this.toConvertedBuyVal = toConvertedBuyVal;
        }


        //
        //		/**
        //		* @return the toConvertedSellQty
        //		*/
        public double getToConvertedSellQty()
        {
            return toConvertedSellQty;
        }


        //
        //		/**
        //		* @param toConvertedSellQty
        //		*            the toConvertedSellQty to set
        //		*/
        public void setToConvertedSellQty(double toConvertedSellQty)
        {
            this.toConvertedSellQty = toConvertedSellQty;
        }


        //
        //		/**
        //		* @return the toConvertedSellVal
        //		*/
        public double getToConvertedSellVal()
        {
            return toConvertedSellVal;
        }


        //
        //		/**
        //		* @param toConvertedSellVal
        //		*            the toConvertedSellVal to set
        //		*/
        public void setToConvertedSellVal(double toConvertedSellVal)
        {
            this.toConvertedSellVal = toConvertedSellVal;
        }

        //
        //		/**
        //		* @return the toSellVal
        //		*/
        public double getToSellVal()
        {
            return toSellVal;
        }


        //
        //		/**
        //		* @param toSellVal
        //		*            the toSellVal to set
        //		*/
        public void setToSellVal(double toSellVal)
        {
            this.toSellVal = toSellVal;
        }


        //
        //		/**
        //		* @return the pendingBoughtQty
        //		*/
        public double getPendingBoughtQty()
        {
            return pendingBoughtQty;
        }


        //
        //		/**
        //		* @param pendingBoughtQty
        //		*            the pendingBoughtQty to set
        //		*/
        public void setPendingBoughtQty(double pendingBoughtQty)
        {
            // Pending quantities are not added to boughtQty or soldQty.
            this.pendingBoughtQty = pendingBoughtQty;
        }


        //
        //		/**
        //		* @return the pendingSoldQty
        //		*/
        public double getPendingSoldQty()
        {
            return pendingSoldQty;
        }


        //
        //		/**
        //		* @param pendingSoldQty
        //		*            the pendingSoldQty to set
        //		*/
        public void setPendingSoldQty(double pendingSoldQty)
        {
            this.pendingSoldQty = pendingSoldQty;
        }

        //
        //		/**
        //		* @return the userAccountStatus
        //		*/
        public UserAccountStatus getUserAccountStatus()
        {
            // Returns the stored object reference, or null if none was set.
            return userAccountStatus;
        }


        //
        //		/**
        //		* @param userAccountStatus
        //		*            the userAccountStatus to set
        //		*/
        public void setUserAccountStatus(UserAccountStatus userAccountStatus)
        {
            // Keeps the caller's reference, so changes the caller makes to that object afterwards
            // are visible through the getter.
            this.userAccountStatus = userAccountStatus;
        }

        //
        //		/**
        //		* @return the PortfolioDetails
        //		*/
        public PortfolioStatus getPortfolioDetails()
        {
            return PortfolioDetails;
        }


        //
        //		/**
        //		* @param PortfolioDetails
        //		*            the PortfolioDetails to set
        //		*/
        public void setPortfolioDetails(PortfolioStatus PortfolioDetails)
        {
            // Stores the reference as given, and null clears it.
            this.PortfolioDetails = PortfolioDetails;
        }


        //
        //		/**
        //		* @return the ClientReqMode
        //		*/
        public int getClientReqMode()
        {
            return clientReqMode;
        }


        //
        //		/**
        //		* @param ClientReqMode
        //		*            the ClientReqMode to set
        //		*/
        public void setClientReqMode(int ClientReqMode)
        {
            // The capitalised parameter ClosingReqMode-style name ClientReqMode is written to the
            // lower-case clientReqMode field.
            this.clientReqMode = ClientReqMode;
        }

        //
        //		/**
        //		* @return the monthCombination
        //		*/
        public int getMonthCombination()
        {
            return monthCombination;
        }


        //
        //		/**
        //		* @param monthCombination
        //		*            the monthCombination to set
        //		*/
        public void setMonthCombination(int monthCombination)
        {
            this.monthCombination = monthCombination;
        }

        //
        //		/**
        //		* @return the frequency
        //		*/
        public int getFrequency()
        {
            return frequency;
        }


        //
        //		/**
        //		* @param frequency
        //		*            the frequency to set
        //		*/
        public void setFrequency(int frequency)
        {
            this.frequency = frequency;
        }

        //
        //		/**
        //		* @return the daysOrDates
        //		*/
        public int getDaysOrDates()
        {
            return daysOrDates;
        }


        //
        //		/**
        //		* @param daysOrDates
        //		*            the daysOrDates to set
        //		*/
        public void setDaysOrDates(int daysOrDates)
        {
            this.daysOrDates = daysOrDates;
        }

        //
        //		/**
        //		* @return the periodicity
        //		*/
        public long getPeriodicity()
        {
            return periodicity;
        }


        //
        //		/**
        //		* @param periodicity
        //		*            the periodicity to set
        //		*/
        public void setPeriodicity(long periodicity)
        {
            // Stored as a long while the related scheduling fields are ints. No cross-field
            // consistency is enforced.
            this.periodicity = periodicity;
        }

        //
        //		/**
        //		* @return the orderLegs
        //		*/
        public List<RepeatingType> getOrderLegs()
        {
            // Returns the live list reference, or null before any legs were set. Adding to this
            // list directly does not update noLegs, so getNoLegs would then report fewer legs than
            // the list holds.
            return orderLegs;
        }

        //		/**
        //		* @param orderLegs
        //		*            the orderLegs to set
        //		*/
        public void setOrderLegs(List<RepeatingType> orderLegs)
        {
            // The caller's list is kept by reference, not copied, so later changes the caller
            // makes to it also change this DTO's legs.
            this.orderLegs = orderLegs;
            // Resets noLegs to the new list's size, discarding any earlier count. A null argument
            // leaves orderLegs null and makes this Count read throw NullReferenceException, so
            // callers must pass a list.
            setNoLegs(this.orderLegs.Count);
        }


        //
        //		/**
        //		* @return the orderLeg
        //		*/
        public RepeatingType getOrderLeg(int index)
        {
            // Throws NullReferenceException when no legs were ever set, and
            // ArgumentOutOfRangeException when index is negative or not below the list Count. For
            // example, after two setOrderLeg calls, index 1 returns the second leg and index 2
            // throws.
            return this.orderLegs[index];
        }


        //
        //		/**
        //		* @param orderLeg
        //		*            the orderLeg to set
        //		*/
        public void setOrderLeg(RepeatingType orderLeg)
        {
            // Creates the list on first use, so setOrderLeg works on a fresh instance without an
            // earlier setOrderLegs call.
            if (this.orderLegs == null)
            {
                this.orderLegs = new List<RepeatingType>();
            }
            // Appends to whichever list is current, including a list passed earlier to
            // setOrderLegs, so the caller's list grows too.
            this.orderLegs.Add(orderLeg);
            // Increments the stored count instead of reading the list Count. Starting fresh, two
            // calls give a count of 2; after setOrderLegs with 3 legs, one call gives 4. If
            // setNoLegs(5) ran first, one call on an empty list gives 6 while the list holds 1.
            this.noLegs++;
        }


        //
        //		/**
        //		* @return the noLegs
        //		*/
        public int getNoLegs()
        {
            // Returns the counter, not orderLegs.Count, so it matches the list only when legs were
            // changed through setOrderLegs and setOrderLeg alone.
            return noLegs;
        }


        //
        //		/**
        //		* @param noLegs
        //		*            the noLegs to set
        //		*/
        public void setNoLegs(int noLegs)
        {
            // Overwrites the counter without touching orderLegs, so a later setOrderLeg increments
            // from this value.
            this.noLegs = noLegs;
        }

        //
        //		/**
        //		* @return the priceType
        //		*/
        public int getpriceType()
        {
            // The accessor names start with a lower-case p, so callers must write getpriceType and
            // setpriceType exactly.
            return priceType;
        }


        //
        //		/**
        //		* @param priceType
        //		*            the priceType to set
        //		*/
        public void setpriceType(int priceType)
        {
            // Any int is stored as the price type code.
            this.priceType = priceType;
        }

        /// <summary>
        /// Returns 0 until setIndexOrSymbol is called.
        /// </summary>
        public int getIndexOrSymbol()
        {
            return indexOrSymbol;
        }

        /// <summary>
        /// Any int is accepted, with no check against known values.
        /// </summary>
        public void setIndexOrSymbol(int indexOrSymbol)
        {
            this.indexOrSymbol = indexOrSymbol;
        }

        //
        //		/**
        //		* @return the lmUniqueID
        //		*/
        public String getLmUniqueID()
        {
            // Null until set, and returned as the stored reference.
            return lmUniqueID;
        }


        //
        //		/**
        //		* @param lmUniqueID
        //		*            the lmUniqueID to set
        //		*/
        public void setLmUniqueID(String lmUniqueID)
        {
            this.lmUniqueID = lmUniqueID;
        }

        //
        //		/**
        //		* @return the condition
        //		*/
        public String getCondition()
        {
            // The condition text is kept verbatim. Nothing parses or evaluates it.
            return condition;
        }


        //
        //		/**
        //		* @param condition
        //		*            the condition to set
        //		*/
        public void setCondition(String condition)
        {
            this.condition = condition;
        }

        //
        //		/**
        //		* @return the eventId
        //		*/
        public string getEventId()
        {
            // eventId and eventType are independent strings, and setting one leaves the other
            // unchanged.
            return eventId;
        }


        //
        //		/**
        //		* @param eventId
        //		*            the eventId to set
        //		*/
        public void setEventId(string eventId)
        {
            this.eventId = eventId;
        }

        //
        //		/**
        //		* @return the eventType
        //		*/
        public string getEventType()
        {
            return eventType;
        }


        //
        //		/**
        //		* @param eventType
        //		*            the eventType to set
        //		*/
        public void setEventType(string eventType)
        {
            this.eventType = eventType;
        }


        //
        //		/**
        //		* @param aleriTriggerPrice
        //		*            the aleriTriggerPrice to set
        //		*/
        public void setAleriTriggerPrice(double aleriTriggerPrice)
        {
            // Stored apart from triggerPrice, so the two trigger values can differ.
            this.aleriTriggerPrice = aleriTriggerPrice;
        }

        //
        //		/**
        //		* @return the aleriTriggerPrice
        //		*/
        public double getAleriTriggerPrice()
        {
            // Returns 0 when unset, from the field's explicit initializer.
            return aleriTriggerPrice;
        }

        //
        //		/**
        //		* @return the triggeredTime
        //		*/
        public DateTime? getTriggeredTime()
        {
            // Null until a trigger time is set. Callers must check HasValue before reading the
            // date.
            return triggeredTime;
        }

        //
        //		/**
        //		* @param triggeredTime
        //		*            the triggeredTime to set
        //		*/
        public void setTriggeredTime(DateTime? triggeredTime)
        {
            this.triggeredTime = triggeredTime;
        }

        //
        //		/**
        //		* @return the goodTillDate
        //		*/
        public DateTime? getGoodTillDate()
        {
            // Null when no good-till date was supplied. It is independent of tifDate.
            return goodTillDate;
        }


        //
        //		/**
        //		* @param goodTillDate
        //		*            the goodTillDate to set
        //		*/
        public void setGoodTillDate(DateTime? goodTillDate)
        {
            // Accepts null to clear the date.
            this.goodTillDate = goodTillDate;
        }


        /// <summary>
        /// Sets totalLegNo only. noLegs and the leg list keep their current state.
        /// </summary>
        public void setTotalLegNo(int totalLegNo)
        {
            this.totalLegNo = totalLegNo;
        }

        /// <summary>
        /// Returns 0 until setTotalLegNo is called, whatever the number of legs in orderLegs.
        /// </summary>
        public int getTotalLegNo()
        {
            return totalLegNo;
        }
    }

}
