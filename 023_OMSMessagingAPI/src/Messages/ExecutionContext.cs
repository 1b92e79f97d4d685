/*
 * Holds per-request context values as plain fields behind get/set pairs: permission flags,
 * buying-power and holding figures, price and quantity slots, limits and free-form strings. Every
 * setter stores its argument unchanged and no getter derives anything. Any comparison between
 * fields, such as required against available buying power, is therefore left to the code that
 * reads them. OMSDTO creates one lazily on the first getExecutionContext call and keeps it in a
 * field, so whatever is set here travels with that DTO.
 */
using System;
namespace OMSMessagingAPI.Messages
{
    /// <summary>
    /// OMSDTO is marked Serializable and holds an instance of this class in a field, so this
    /// attribute is needed to binary-serialize a DTO that carries a context. With that serializer,
    /// field names are part of the stored data, so renaming a private field breaks reading data
    /// serialized earlier.
    /// </summary>
    [Serializable]
    public class ExecutionContext
    {
        /// <summary>
        /// Separate from the message field on OMSDTO; setting one does not change the other.
        /// </summary>
        private string message;

        /// <summary>
        /// Defaults to false, so a context that OMSDTO has just created lazily reports orders as
        /// not allowed until a caller sets this flag. viewOnly and both margin flags also start
        /// false.
        /// </summary>
        private bool orderAllowed;

        private bool viewOnly;

        private bool marginTradingAllowed;

        private bool marginFundingAllowed;

        /// <summary>
        /// Security status and the client-type strings are compared nowhere in this class. They
        /// start null, so an unset value stays distinguishable from an empty string.
        /// </summary>
        private string securityStatus;

        private string deniedClientType;

        private string clientType;

        /// <summary>
        /// bp and requiredBP are stored independently, and nothing here checks that the required
        /// amount stays within the available one. Both read 0 until set, so a real zero cannot be
        /// told apart from an unset value.
        /// </summary>
        private double bp;

        private double requiredBP;

        /// <summary>
        /// orderValue is not compared with minimumOrderValue here; an order value below the minimum
        /// is stored as given.
        /// </summary>
        private double orderValue;

        private double minimumOrderValue;

        private double portFoliototal;

        private double portFolioUnsettledtotal;

        /// <summary>
        /// dpHolding and requiredHolding are kept unchecked like the buying-power pair. For
        /// example, a holding of 50 against a requirement of 80 is stored as is, and deciding on
        /// the shortfall is left to the reader.
        /// </summary>
        private double dpHolding;

        private double requiredHolding;

        private double bookedPrice;

        /// <summary>
        /// qty/price and qty1/price1 through qty4/price4 form five independent slots. Nothing ties
        /// a quantity to its price or requires the slots to be filled in order, and an unfilled
        /// slot reads 0.
        /// </summary>
        private double qty;

        private double price;

        private double qty1;

        private double price1;

        private double qty2;

        private double price2;

        private double qty3;

        private double price3;

        private double qty4;

        private double price4;

        /// <summary>
        /// misc1 to misc5 here are separate from the misc fields on OMSDTO; setting one on the
        /// context leaves the DTO's own values unchanged.
        /// </summary>
        private string misc1;

        private string misc2;

        private string misc3;

        private string misc4;

        private string misc5;

        /// <summary>
        /// maxLimit and usedLimit have no relation enforced, so usedLimit may exceed maxLimit. A
        /// caller needing the remaining headroom must subtract itself; for example, max 1000 and
        /// used 400 leave 600.
        /// </summary>
        private double maxLimit;

        private double usedLimit;

        /// <summary>
        /// No ordering between ceilingPrice and floorPrice is checked; a floor above the ceiling is
        /// stored as given.
        /// </summary>
        private double ceilingPrice;

        private double floorPrice;

        /// <summary>
        /// Kept as a string and never parsed, so its format is whatever the setter received.
        /// </summary>
        private string sessionEndTime;

        private string commodityGroup;

        private int productType;

        /// <summary>
        /// Held as a string, so leading zeros or a plus sign in the number are kept exactly as set.
        /// </summary>
        private string mobileNo;

        public ExecutionContext()
        {
        }

        public double getMaxLimit()
        {
            return this.maxLimit;
        }

        public void setMaxLimit(double maxLimit)
        {
            this.maxLimit = maxLimit;
        }

        public double getUsedLimit()
        {
            return this.usedLimit;
        }

        public void setUsedLimit(double usedLimit)
        {
            this.usedLimit = usedLimit;
        }

        public double getCeilingPrice()
        {
            return this.ceilingPrice;
        }

        public void setCeilingPrice(double ceilingPrice)
        {
            this.ceilingPrice = ceilingPrice;
        }

        public double getFloorPrice()
        {
            return this.floorPrice;
        }

        public void setFloorPrice(double floorPrice)
        {
            this.floorPrice = floorPrice;
        }

        public string getCommodityGroup()
        {
            return this.commodityGroup;
        }

        public void setCommodityGroup(string commodityGroup)
        {

            this.commodityGroup = commodityGroup;
        }

        public string getSessionEndTime()
        {
            return this.sessionEndTime;
        }

        public void setSessionEndTime(string sessionEndTime)
        {
            this.sessionEndTime = sessionEndTime;
        }

        public string getMessage()
        {
            return this.message;
        }

        public void setMessage(string message)
        {
            this.message = message;
        }

        public bool getOrderAllowed()
        {
            return this.orderAllowed;
        }

        public void setOrderAllowed(bool orderAllowed)
        {
            this.orderAllowed = orderAllowed;
        }

        public bool getViewOnly()
        {
            return this.viewOnly;
        }

        public void setViewOnly(bool viewOnly)
        {
            this.viewOnly = viewOnly;
        }

        public bool getMarginTradingAllowed()
        {
            return this.marginTradingAllowed;
        }

        public void setMarginTradingAllowed(bool marginTradingAllowed)
        {
            this.marginTradingAllowed = marginTradingAllowed;
        }

        public bool getMarginFundingAllowed()
        {
            return this.marginFundingAllowed;
        }

        public void setMarginFundingAllowed(bool marginFundingAllowed)
        {
            this.marginFundingAllowed = marginFundingAllowed;
        }

        public string getSecurityStatus()
        {
            return this.securityStatus;
        }

        public void setSecurityStatus(string securityStatus)
        {
            this.securityStatus = securityStatus;
        }

        public string getDeniedClientType()
        {
            return this.deniedClientType;
        }

        public void setDeniedClientType(string deniedClientType)
        {
            this.deniedClientType = deniedClientType;
        }

        public string getClientType()
        {
            return this.clientType;
        }

        public void setClientType(string clientType)
        {
            this.clientType = clientType;
        }

        public double getBp()
        {
            return this.bp;
        }

        public void setBp(double bp)
        {
            this.bp = bp;
        }

        public double getRequiredBP()
        {
            return this.requiredBP;
        }

        public void setRequiredBP(double requiredBP)
        {
            this.requiredBP = requiredBP;
        }

        public double getOrderValue()
        {
            return this.orderValue;
        }

        public void setOrderValue(double orderValue)
        {
            this.orderValue = orderValue;
        }

        public double getMinimumOrderValue()
        {
            return this.minimumOrderValue;
        }

        public void setMinimumOrderValue(double minimumOrderValue)
        {
            this.minimumOrderValue = minimumOrderValue;
        }

        public double getPortFoliototal()
        {
            return this.portFoliototal;
        }

        public void setPortFoliototal(double portFoliototal)
        {
            this.portFoliototal = portFoliototal;
        }

        public double getPortFolioUnsettledtotal()
        {
            return this.portFolioUnsettledtotal;
        }

        public void setPortFolioUnsettledtotal(double portFolioUnsettledtotal)
        {
            this.portFolioUnsettledtotal = portFolioUnsettledtotal;
        }

        public double getDpHolding()
        {
            return this.dpHolding;
        }

        public void setDpHolding(double dpHolding)
        {
            this.dpHolding = dpHolding;
        }

        public double getRequiredHolding()
        {
            return this.requiredHolding;
        }

        public void setRequiredHolding(double requiredHolding)
        {
            this.requiredHolding = requiredHolding;
        }

        public double getBookedPrice()
        {
            return this.bookedPrice;
        }

        public void setBookedPrice(double bookedPrice)
        {
            this.bookedPrice = bookedPrice;
        }

        public double getQty()
        {
            return this.qty;
        }

        public void setQty(double qty)
        {
            this.qty = qty;
        }

        public double getPrice()
        {
            return this.price;
        }

        public void setPrice(double price)
        {
            this.price = price;
        }

        public double getQty1()
        {
            return this.qty1;
        }

        public void setQty1(double qty1)
        {
            this.qty1 = qty1;
        }

        public double getPrice1()
        {
            return this.price1;
        }

        public void setPrice1(double price1)
        {
            this.price1 = price1;
        }

        public double getQty2()
        {
            return this.qty2;
        }

        public void setQty2(double qty2)
        {
            this.qty2 = qty2;
        }

        public double getPrice2()
        {
            return this.price2;
        }

        public void setPrice2(double price2)
        {
            this.price2 = price2;
        }

        public double getQty3()
        {
            return this.qty3;
        }

        public void setQty3(double qty3)
        {
            this.qty3 = qty3;
        }

        public double getPrice3()
        {
            return this.price3;
        }

        public void setPrice3(double price3)
        {
            this.price3 = price3;
        }

        public double getQty4()
        {
            return this.qty4;
        }

        public void setQty4(double qty4)
        {
            this.qty4 = qty4;
        }

        public double getPrice4()
        {
            return this.price4;
        }

        public void setPrice4(double price4)
        {
            this.price4 = price4;
        }

        public string getMisc1()
        {
            return this.misc1;
        }

        public void setMisc1(string misc1)
        {
            this.misc1 = misc1;
        }

        public string getMisc2()
        {
            return this.misc2;
        }

        public void setMisc2(string misc2)
        {
            this.misc2 = misc2;
        }

        public string getMisc3()
        {
            return this.misc3;
        }

        public void setMisc3(string misc3)
        {
            this.misc3 = misc3;
        }

        public string getMisc4()
        {
            return this.misc4;
        }

        public void setMisc4(string misc4)
        {
            this.misc4 = misc4;
        }

        public string getMisc5()
        {
            return this.misc5;
        }

        public void setMisc5(string misc5)
        {
            this.misc5 = misc5;
        }

        public int getProductType()
        {
            return this.productType;
        }

        public void setProductType(int ProductType)
        {
            this.productType = ProductType;
        }
        public string getMobileNo()
        {
            return this.mobileNo;
        }

        public void setMobileNo(string MobileNo)
        {
            this.mobileNo = MobileNo;
        }
    }
}
