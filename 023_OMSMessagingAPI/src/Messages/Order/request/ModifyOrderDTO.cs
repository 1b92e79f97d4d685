/*
 * Carries the fields of a modify-order request. The constructor stamps a new OMSDTOHeader with the
 * current local time and the MODIFY_ORDER_REQUEST message type; callers then fill fields through
 * paired getters and setters and call validate. Every setter stores its argument unchanged except
 * setTradingPassword, which stores the value returned by SHA1Encryption, or an empty string.
 * validate checks only that an entering user code is present and that the transaction id is
 * non-zero, and throws FrontEndException otherwise. Separate price, trigger price, price
 * condition, price type and side fields are kept for a first and a second leg.
 */
using System;
using OMSMessagingAPI;

using OMSMessagingAPI.Services;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Util;

namespace OMSMessagingAPI.Messages.Order.request
{
    public class ModifyOrderDTO : OMSDTO
    { 

        /// <summary>
        /// String fields stay null until set; validate tests only enteringUserCode for null, so the
        /// rest may still be null after validate passes.
        /// </summary>
        private String custodianID;
        private String externalTransID;
        private String enteringUserCode;
        private String orderingUserCode;
        /// <summary>
        /// Prices and quantities are Double, and no setter rejects zero, negative or NaN values.
        /// </summary>
        private Double strikePrice;
        /// <summary>
        /// Zero, the default for a long, counts as unset: validate throws when transID is 0, so
        /// every modify request has to set it.
        /// </summary>
        private long transID;
        private int priceCondition;
        private int orderSource;
        private int channel;
        private Double triggerPrice;
        private Double discloseQty;
        private Double minFillQty;
        private Double qty;
        private Double price;
        private int legNo;
        private string tifCD;
        /// <summary>
        /// Nullable, so it stays null unless setTifDate is given a value; getTifDate returns it as
        /// stored.
        /// </summary>
        private DateTime? tifDate;
        private int oneTouchOrder;
        private int orderSubType;
        private Double qtyChange;
        private int ioc;
        private string proClient;
        private String venueCode;
        private int productType;
        private Double execQty;
        /// <summary>
        /// Null until setTradingPassword runs; after that it holds either the value returned by
        /// SHA1Encryption.getpassword or an empty string, never the text that was passed in.
        /// </summary>
        private String tradingPassword;
        private int orderType;
        private int purchaseType;
        private string depositorySettlement;
        private String mOH;
        /// <summary>
        /// Second and third client details are kept as flat fields, one per attribute; setting one
        /// leaves its siblings untouched.
        /// </summary>
        private String clientid2;
        private String clientid3;
        private String dpId;
        private String dpClientCode;
        private String client2Name;
        private String client2Pan;
        private String client2Kyc;
        private String client3Name;
        private String client3Pan;
        private String client3Kyc;
        private String folioNumber;
        private String remarks;
        private int mktPhaseCD;

        /// <summary>
        /// These scheduling values are stored exactly as given; no setter checks ranges, so zero
        /// and negative values are kept.
        /// </summary>
        private int clientReqMode;
        private long periodicity;
        private int daysOrDates;
        private int frequency;
        private int monthCombination;


        /// <summary>
        /// Per-leg values for a two-legged order: leg 1 and leg 2 each have their own price,
        /// trigger price, price condition and price type, separate from the single-leg price,
        /// triggerPrice, priceCondition and priceType fields.
        /// </summary>
        private Double SpreadPrice;
       private Double PriceLeg1;
        private Double TriggerPriceLeg1;
        private Double PriceLeg2;
        private Double TriggerPriceLeg2;
        private int PriceConditionLeg1;
        private int PriceTypeLeg1;
        private int PriceConditionLeg2;
        private int PriceTypeLeg2;
        private string Condition;
        private string SubLmUniqueID;
        private string VenueScripCode;
        private int indexOrSymbol;
        private int subProductType;
        private DateTime? GoodTillDate;
        private int priceType;

        /// <summary>
        /// Three side values are stored independently, and nothing in the class keeps them
        /// consistent with each other or with the per-leg prices.
        /// </summary>
        private int BuyOrSellLeg1;
        private int BuyOrSellLeg2;
        private int BuyOrSellLegmain;

        /// <summary>
        /// Each instance builds its own header, so the creation time is the local clock at
        /// construction, not at send time; a DTO built early and sent later carries the earlier
        /// timestamp.
        /// </summary>
        public ModifyOrderDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes.getMessageType(MessageType.MODIFY_ORDER_REQUEST));
            setDTOHeader(dtoHeader);
        }

        public int getMktPhaseCD()
        {
            return mktPhaseCD;
        }

        public void setMktPhaseCD(int mktPhaseCD)
        {
            this.mktPhaseCD = mktPhaseCD;
        }

        public string getRemarks()
        {
            return remarks;
        }

        public void setRemarks(string remarks)
        {
            this.remarks = remarks;
        }
        public void setClient2Name(String client2Name)
        {
            this.client2Name = client2Name;
        }
        public String getClient2Name()
        {
            return client2Name;
        }
        /// <summary>
        /// The parameter is named client2Name, but the value goes to client3Name, so this call
        /// changes only the third client's name.
        /// </summary>
        public void setClient3Name(String client2Name)
        {
            this.client3Name = client2Name;
        }
        public String getClient3Name()
        {
            return client3Name;
        }
        public void setClient2Pan(String client2Pan)
        {
            this.client2Pan = client2Pan;
        }
        public String getClient2Pan()
        {
            return client2Pan;
        }
        public void setClient3Pan(String client3Pan)
        {
            this.client3Pan = client3Pan;
        }
        public String getClient3Pan()
        {
            return client3Pan;
        }
        public void setClient2Kyc(String client2Kyc)
        {
            this.client2Kyc = client2Kyc;
        }
        public String getClient2Kyc()
        {
            return client2Kyc;
        }
        public void setClient3Kyc(String client3Kyc)
        {
            this.client3Kyc = client3Kyc;
        }
        public String getClient3Kyc()
        {
            return client3Kyc;
        }
        public void setFolioNumber(String folioNumber)
        {
            this.folioNumber = folioNumber;
        }
        public String getFolioNumber()
        {
            return folioNumber;
        }

        public void setMOH(String mOH)
        {
            this.mOH = mOH;
        }

        public String getMOH()
        {
            return mOH;
        }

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
        public int getPurchaseType()
        {
            return purchaseType;
        }

        public void setPurchaseType(int purchaseType)
        {
            this.purchaseType = purchaseType;
        }
        public void setDepositorySettlement(string depositorySettlement)
        {
            this.depositorySettlement = depositorySettlement;
        }
        public string getDepositorySettlement()
        {
            return depositorySettlement;
        }

        public void setDpId(string dpId)
        {
            this.dpId = dpId;
        }
        public string getDpId()
        {
            return dpId;
        }

        public void setDpClientCode(string dpClientCode)
        {
            this.dpClientCode = dpClientCode;
        }
        public string getDpClientCode()
        {
            return dpClientCode;
        }




        public int getBuyOrSellLegmain()
        {
            return BuyOrSellLegmain;
        }
        public void setBuyOrSellLegmain(int BuyOrSellLegmain)
        {
            this.BuyOrSellLegmain = BuyOrSellLegmain;
        }





        /// <summary>
        /// Separate from PriceTypeLeg1 and PriceTypeLeg2; setting it does not change either leg
        /// value.
        /// </summary>
        public int getPriceType()
        {
            return priceType;
        }

        public void setPriceType(int priceType)
        {
            this.priceType = priceType;
        }


        public long getTransID()
        {
            return transID;
        }

        public void setTransID(long transID)
        {
            this.transID = transID;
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



        public Double getTriggerPrice()
        {
            return triggerPrice;
        }

        public void setTriggerPrice(Double triggerPrice)
        {
            this.triggerPrice = triggerPrice;
        }

        public Double getDiscloseQty()
        {
            return discloseQty;
        }

        public void setDiscloseQty(Double discloseQty)
        {
            this.discloseQty = discloseQty;
        }



        public Double getMinFillQty()
        {
            return minFillQty;
        }

        public void setMinFillQty(Double minFillQty)
        {
            this.minFillQty = minFillQty;
        }



        public Double getQty()
        {
            return qty;
        }
        public int getLegNo()
        {
            return legNo;
        }

        public void setLegNo(int legNo)
        {
            this.legNo = legNo;
        }


        /// <summary>
        /// Setting qty does not update qtyChange or execQty; each of the three is set through its
        /// own setter.
        /// </summary>
        public void setQty(Double qty)
        {
            this.qty = qty;
        }



        public Double getPrice()
        {
            return price;
        }

        public void setPrice(Double price)
        {
            this.price = price;
        }



        public int getChannel()
        {
            return channel;
        }

        public void setChannel(int channel)
        {
            this.channel = channel;
        }

        public Double getStrikePrice()
        {
            return strikePrice;
        }

        public void setStrikePrice(Double strikePrice)
        {
            this.strikePrice = strikePrice;
        }

        public string getEnteringUserCode()
        {
            return enteringUserCode;
        }

        public void setEnteringUserCode(string enteringUserCode)
        {
            this.enteringUserCode = enteringUserCode;
        }

        public String getCustodianID()
        {
            return custodianID;
        }

        public void setCustodianID(String custodianID)
        {
            this.custodianID = custodianID;
        }

        public String getExternalTransID()
        {
            return externalTransID;
        }

        public void setExternalTransID(String externalTransID)
        {
            this.externalTransID = externalTransID;
        }

        public String getOrderingUserCode()
        {
            return orderingUserCode;
        }


        public void setOrderingUserCode(String orderingUserCode)
        {
            this.orderingUserCode = orderingUserCode;
        }



        public string getTifCD()
        {
            return tifCD;
        }

        public void setTifCD(string tifCD)
        {
            this.tifCD = tifCD;
        }

        public DateTime? getTifDate()
        {
            return tifDate;
        }

        public void setTifDate(DateTime? tifDate)
        {
            this.tifDate = tifDate;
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

        public Double getQtyChange()
        {
            return qtyChange;
        }

        public void setQtyChange(Double qtyChange)
        {
            this.qtyChange = qtyChange;
        }

        public int getProductType()
        {
            return productType;
        }

        public void setProductType(int productType)
        {
            this.productType = productType;
        }

        public String getVenueCode()
        {
            return venueCode;
        }

        public void setVenueCode(String venueCode)
        {
            this.venueCode = venueCode;
        }

        public String getProClient()
        {
            return proClient;
        }

        public void setProClient(String proClient)
        {
            this.proClient = proClient;
        }

        public int getIoc()
        {
            return ioc;
        }

        /// <summary>
        /// ioc, oneTouchOrder and orderSubType are plain ints; no setter maps or checks them, so
        /// any int is stored.
        /// </summary>
        public void setIoc(int ioc)
        {
            this.ioc = ioc;
        }

        public Double getExecQty()
        {
            return execQty;
        }

        public void setExecQty(Double execQty)
        {
            this.execQty = execQty;
        }
        public Double getSpreadPrice()
        {
            return SpreadPrice;
        }
        public void setSpreadPrice(Double SpreadPrice)
        {
            this.SpreadPrice = SpreadPrice;
        }


        public int getOrderType()
        {
            return orderType;
        }

        public void setOrderType(int orderType)
        {
            this.orderType = orderType;
        }




        public string getTradingPassword()
        {
            return tradingPassword;
        }

        /// <summary>
        /// A null or empty argument is stored as an empty string, so getTradingPassword returns
        /// non-null once this setter has run. Any other argument goes through SHA1Encryption, and
        /// only its result is kept. Passing getTradingPassword's result back in therefore runs it
        /// through SHA1Encryption a second time instead of storing it unchanged.
        /// </summary>
        public void setTradingPassword(string tradingPassword)
        {

            if (!string.IsNullOrEmpty(tradingPassword))
            {
                // A fresh instance is used for each call. setpassword is called before getpassword
                // on that same instance, and only getpassword's return value reaches the field.
                SHA1Encryption sHA1Encryption = new SHA1Encryption();
                sHA1Encryption.setpassword(tradingPassword);
                this.tradingPassword = sHA1Encryption.getpassword();
            }
            else
            {
                // An empty string rather than null, so a later null check on getTradingPassword
                // does not catch a password that was set as null or empty.
                this.tradingPassword = "";
            }
        }

        public int getClientReqMode()
        {
            return clientReqMode;
        }

        public void setClientReqMode(int ClientReqMode)
        {
            this.clientReqMode = ClientReqMode;
        }

        public int getMonthCombination()
        {
            return monthCombination;
        }
        public void setMonthCombination(int monthCombination)
        {
            this.monthCombination = monthCombination;
        }
        public int getFrequency()
        {
            return frequency;
        }
        public void setFrequency(int frequency)
        {
            this.frequency = frequency;
        }
        public int getDaysOrDates()
        {
            return daysOrDates;
        }
        public void setDaysOrDates(int daysOrDates)
        {
            this.daysOrDates = daysOrDates;
        }
        public long getPeriodicity()
        {
            return periodicity;
        }
        public void setPeriodicity(long periodicity)
        {
            this.periodicity = periodicity;
        }



        public Double getPriceLeg1()
        {
            return PriceLeg1;
        }

        public Double getTriggerPriceLeg1()
        {
            return TriggerPriceLeg1;
        }

        public Double getPriceLeg2()
        {
            return PriceLeg2;
        }

        public Double getTriggerPriceLeg2()
        {
            return TriggerPriceLeg2;
        }

        /// <summary>
        /// Each leg setter writes one field only; setting leg 1 values does not touch leg 2, or the
        /// single-leg price and triggerPrice.
        /// </summary>
        public void setPriceLeg1(Double PriceLeg1)
        {
            this.PriceLeg1 = PriceLeg1;
        }
        public void setTriggerPriceLeg1(Double TriggerPriceLeg1)
        {
            this.TriggerPriceLeg1 = TriggerPriceLeg1;
        }
        public void setPriceLeg2(Double PriceLeg2)
        {
            this.PriceLeg2 = PriceLeg2;
        }
        public void setTriggerPriceLeg2(Double TriggerPriceLeg2)
        {
            this.TriggerPriceLeg2 = TriggerPriceLeg2;
        }

        public int getPriceConditionLeg1()
        {
            return PriceConditionLeg1;
        }
        public void setPriceConditionLeg1(int PriceConditionLeg1)
        {
            this.PriceConditionLeg1 = PriceConditionLeg1;
        }
        public int getPriceTypeLeg1()
        {
            return PriceTypeLeg1;
        }

        public void setPriceTypeLeg1(int PriceTypeLeg1)
        {
            this.PriceTypeLeg1 = PriceTypeLeg1;
        }
        public int getPriceConditionLeg2()
        {
            return PriceConditionLeg2;
        }

        public void setPriceConditionLeg2(int PriceConditionLeg2)
        {
            this.PriceConditionLeg2 = PriceConditionLeg2;
        }
        public int getPriceTypeLeg2()
        {
            return PriceTypeLeg2;
        }
        public void setPriceTypeLeg2(int PriceTypeLeg2)
        {
            this.PriceTypeLeg2 = PriceTypeLeg2;
        }
        public string getCondition()
        {
            return Condition;
        }
        public void setCondition(string Condition)
        {
            this.Condition = Condition;
        }
        public string getSubLmUniqueID()
        {
            return SubLmUniqueID;
        }
        public void setSubLmUniqueID(string SubLmUniqueID)
        {
            this.SubLmUniqueID = SubLmUniqueID;
        }

        public string getVenueScripCode()
        {
            return VenueScripCode;
        }

        public void setVenueScripCode(string VenueScripCode)
        {
            this.VenueScripCode = VenueScripCode;
        }

        public int getIndexOrSymbol()
        {
            return indexOrSymbol;
        }

        public void setIndexOrSymbol(int indexOrSymbol)
        {
            this.indexOrSymbol = indexOrSymbol;
        }

        public int getSubProductType()
        {
            return subProductType;
        }

        public void setSubProductType(int subProductType)
        {
            this.subProductType = subProductType;
        }

        public DateTime? getGoodTillDate()
        {
            return GoodTillDate;
        }

        /// <summary>
        /// GoodTillDate and tifDate are separate nullable dates; setting one does not affect the
        /// other.
        /// </summary>
        public void setGoodTillDate(DateTime? GoodTillDate)
        {
            this.GoodTillDate = GoodTillDate;
        }

        public int getBuyOrSellLeg1()
        {
            return BuyOrSellLeg1;
        }
        public void setBuyOrSellLeg1(int BuyOrSellLeg1)
        {
            this.BuyOrSellLeg1 = BuyOrSellLeg1;
        }
        public int getBuyOrSellLeg2()
        {
            return BuyOrSellLeg2;
        }
        public void setBuyOrSellLeg2(int BuyOrSellLeg2)
        {
            this.BuyOrSellLeg2 = BuyOrSellLeg2;
        }

        /// <summary>
        /// Checks two fields in order, entering user code and then transaction id, and throws on
        /// the first failure, so a DTO missing both reports the user-code error. Price, quantity,
        /// venue and leg fields are not checked here.
        /// </summary>
        public void validate()
        {
            
            // Only null fails this test; an empty string passes.
            if (this.getEnteringUserCode() == null)
            {
                // Both the error code and the category come from lookup helpers; the category here
                // is FRONT_END_EXCEPTION, and the message text repeats the constant's name.
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.ENTERING_USER_CODE_SHOULD_NOT_BE_NULL), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "ENTERING_USER_CODE_SHOULD_NOT_BE_NULL");
            }

 
            // This catches both a DTO whose setTransID was never called and an explicit 0;
            // negative ids pass.
            if (this.getTransID() == 0)
            {
                throw new FrontEndException(OMSFrontEndErrorCode.getErrorCode(OMSFrontEndErrorCodes.TRANS_ID_NOT_FOUND), ErrorCategory.getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION), "TRANS_ID_NOT_FOUND");

            }
        }


    }
}
