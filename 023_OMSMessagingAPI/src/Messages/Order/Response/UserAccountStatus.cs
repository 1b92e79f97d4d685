/*
 * Carries a flat set of per-account figures as private fields, each exposed by a plain get/set
 * pair that stores and returns the value unchanged. Unlike the message types around it, it does
 * not derive from OMSDTO and builds no header. Numeric fields are Double or int and start at 0,
 * and the three string fields start null. Nothing here computes one field from another, so totals,
 * nets or balances must be worked out by the caller.
 */
using System;

namespace OMSMessagingAPI.Messages.Order.Response
{
    public class UserAccountStatus
    {
        /// <summary>
        /// Double is System.Double, a value type, so every numeric field reads 0 until its setter
        /// is called, and a getter hands back a copy of the value.
        /// </summary>
        private Double addmgnDgcxIntraday;

        private Double addmgnMcxIntraday;

        private Double addmgnMcxsx;

        private Double addmgnNcdexIntraday;

        private Double addmgnNmceIntraday;

        private Double addmgnbsefo;

        private Double addmgnbsefoIntraday;

        /// <summary>
        /// The intraday fields above and the plain fields from here on are separate values: setting
        /// addmgnmcx leaves addmgnMcxIntraday untouched, and neither is derived from the other.
        /// </summary>
        private Double addmgndgcx;

        private Double addmgnmcx;

        private Double addmgnncdex;

        private Double addmgnnmce;

        private Double addmgnnsecd;

        private Double addmgnnsecdIntraday;

        private Double addmgnnsefo;

        private Double addmgnnsefoIntraday;

        /// <summary>
        /// Deposit and withdraw are kept as two fields per pair. With bankcashdeposit 500 and
        /// bankcashwithdraw 200 the class still reports both figures, and any net of 300 must be
        /// computed by the reader.
        /// </summary>
        private Double bankcashdeposit;

        private Double bankcashwithdraw;

        private Double bankcomdeposit;

        private Double bankcomwithdraw;

        private Double bankfaodeposit;

        private Double bankfaowithdraw;

        /// <summary>
        /// Null until set; the setters accept null and empty strings with no check.
        /// </summary>
        private String boClientType;

        private Double commledger;

        /// <summary>
        /// Stored as an int, so it defaults to 0 rather than null when never set.
        /// </summary>
        private int companyId;

        /// <summary>
        /// faoledger, commledger and ledger are three independent fields; updating one does not
        /// change the others.
        /// </summary>
        private Double faoledger;

        private Double ledger;

        private String location;

        private String region;

        /// <summary>
        /// The SPAN fields use mixed casing (spanMarginMcxsx, spanmarginbsefo, spanmgnmcx), and C#
        /// names are case-sensitive, so any code touching these fields must use the exact spelling
        /// given here.
        /// </summary>
        private Double spanMarginMcxsx;

        private Double spanMarginNsecd;

        private Double spanMarginNsefo;

        private Double spanmarginbsefo;

        private Double spanmgndgcx;

        private Double spanmgnmcx;

        private Double spanmgnncdex;

        private Double spanmgnnmce;

        /// <summary>
        /// An int rather than a bool: any integer is accepted and kept, and no value is interpreted
        /// inside this class.
        /// </summary>
        private int ExcludedRMSUser;

        /// <summary>
        /// cashSales and cashPurchase, further down, are separate fields; neither adjusts the
        /// other.
        /// </summary>
        private Double cashSales;

        /// <summary>
        /// Booked and released figures are held side by side, here and for the mtf and premium
        /// pairs, and the class does no subtraction between them.
        /// </summary>
        private Double btstMarginBooked;

        private Double btstMarginReleased;

        private Double mtfMarginBooked;

        private Double mtfMarginReleased;

        /// <summary>
        /// Each PandL field is independent; marginPandL is not a sum of the cash, fao, com, btst or
        /// mtf values and is not updated when they change.
        /// </summary>
        private Double marginPandL;

        private Double cashPandL;

        private Double faoPandL;

        private Double comPandL;

        private Double btstPandL;

        private Double mtfPandL;

        private Double cashPurchase;

        private Double premiumBooked;

        private Double marginPurchase;

        private Double marginSales;

        /// <summary>
        /// Fields whose names start with a capital, such as PremiumReleased, are still reached
        /// through accessors named in the usual form, here getPremiumReleased and
        /// setPremiumReleased.
        /// </summary>
        private Double PremiumReleased;

        /// <summary>
        /// Distinct from addmgnMcxsx by its suffix; the two are set and read through separate
        /// methods.
        /// </summary>
        private Double AddmgnMcxsxIntraday;

        private Double CdLedger;

        /// <summary>
        /// The fo fields extend the mcxsx group but are independent of addmgnMcxsx and
        /// spanMarginMcxsx.
        /// </summary>
        private Double Addmgnmcxsxfo;

        private Double AddmgnmcxsxfoIntraday;

        private Double Spanmarginmcxsxfo;

        private Double pendingJournal;

        /// <summary>
        /// InitialBP is a stored input; it is not computed from ledger, margins or pledge in this
        /// class.
        /// </summary>
        private Double InitialBP;

        private Double pledge;

        private Double actualHoldingVal;

        /// <summary>
        /// A second int flag, separate from ExcludedRMSUser; setting one never changes the other.
        /// </summary>
        private int ExcludeRmsMessagePopUp;

        /// <summary>
        /// Spelled AdminDeposite, and the matching accessors use the same spelling.
        /// </summary>
        private Double AdminDeposite;

        public Double getCdLedger()
        {
            return CdLedger;
        }

        /// <summary>
        /// The parameter has the same name as the field, so this. is required. Without it the
        /// assignment would write the parameter to itself and the field would stay 0. The same
        /// holds for every setter below whose parameter shares its field's name.
        /// </summary>
        public void setCdLedger(Double CdLedger)
        {
            this.CdLedger = CdLedger;
        }

        public Double getAddmgnMcxsxIntraday()
        {
            return AddmgnMcxsxIntraday;
        }

        public void setAddmgnMcxsxIntraday(Double AddmgnMcxsxIntraday)
        {
            this.AddmgnMcxsxIntraday = AddmgnMcxsxIntraday;
        }

        public Double getPremiumReleased()
        {
            return PremiumReleased;
        }

        public void setPremiumReleased(Double PremiumReleased)
        {
            this.PremiumReleased = PremiumReleased;
        }

        /// <summary>
        /// Getters return the stored value as is, with no rounding or substitution, so a NaN or
        /// infinity passed to a setter comes back unchanged.
        /// </summary>
        public Double getAddmgnDgcxIntraday()
        {
            return addmgnDgcxIntraday;
        }

        public void setAddmgnDgcxIntraday(Double addmgnDgcxIntraday)
        {
            this.addmgnDgcxIntraday = addmgnDgcxIntraday;
        }

        public Double getAddmgnMcxIntraday()
        {
            return addmgnMcxIntraday;
        }

        public void setAddmgnMcxIntraday(Double addmgnMcxIntraday)
        {
            this.addmgnMcxIntraday = addmgnMcxIntraday;
        }

        public Double getAddmgnMcxsx()
        {
            return addmgnMcxsx;
        }

        public void setAddmgnMcxsx(Double addmgnMcxsx)
        {
            this.addmgnMcxsx = addmgnMcxsx;
        }

        public Double getAddmgnNcdexIntraday()
        {
            return addmgnNcdexIntraday;
        }

        public void setAddmgnNcdexIntraday(Double addmgnNcdexIntraday)
        {
            this.addmgnNcdexIntraday = addmgnNcdexIntraday;
        }

        public Double getAddmgnNmceIntraday()
        {
            return addmgnNmceIntraday;
        }

        public void setAddmgnNmceIntraday(Double addmgnNmceIntraday)
        {
            this.addmgnNmceIntraday = addmgnNmceIntraday;
        }

        public Double getAddmgnbsefo()
        {
            return addmgnbsefo;
        }

        public void setAddmgnbsefo(Double addmgnbsefo)
        {
            this.addmgnbsefo = addmgnbsefo;
        }

        public Double getAddmgnbsefoIntraday()
        {
            return addmgnbsefoIntraday;
        }

        public void setAddmgnbsefoIntraday(Double addmgnbsefoIntraday)
        {
            this.addmgnbsefoIntraday = addmgnbsefoIntraday;
        }

        public Double getAddmgndgcx()
        {
            return addmgndgcx;
        }

        public void setAddmgndgcx(Double addmgndgcx)
        {
            this.addmgndgcx = addmgndgcx;
        }

        public Double getAddmgnmcx()
        {
            return addmgnmcx;
        }

        public void setAddmgnmcx(Double addmgnmcx)
        {
            this.addmgnmcx = addmgnmcx;
        }

        public Double getAddmgnncdex()
        {
            return addmgnncdex;
        }

        public void setAddmgnncdex(Double addmgnncdex)
        {
            this.addmgnncdex = addmgnncdex;
        }

        public Double getAddmgnnmce()
        {
            return addmgnnmce;
        }

        public void setAddmgnnmce(Double addmgnnmce)
        {
            this.addmgnnmce = addmgnnmce;
        }

        public Double getAddmgnnsecd()
        {
            return addmgnnsecd;
        }

        public void setAddmgnnsecd(Double addmgnnsecd)
        {
            this.addmgnnsecd = addmgnnsecd;
        }

        public Double getAddmgnnsecdIntraday()
        {
            return addmgnnsecdIntraday;
        }

        public void setAddmgnnsecdIntraday(Double addmgnnsecdIntraday)
        {
            this.addmgnnsecdIntraday = addmgnnsecdIntraday;
        }

        public Double getAddmgnnsefo()
        {
            return addmgnnsefo;
        }

        public void setAddmgnnsefo(Double addmgnnsefo)
        {
            this.addmgnnsefo = addmgnnsefo;
        }

        public Double getAddmgnnsefoIntraday()
        {
            return addmgnnsefoIntraday;
        }

        public void setAddmgnnsefoIntraday(Double addmgnnsefoIntraday)
        {
            this.addmgnnsefoIntraday = addmgnnsefoIntraday;
        }

        /// <summary>
        /// Read before any setBankcashdeposit call, this returns 0, which cannot be told apart from
        /// a deposit explicitly set to 0.
        /// </summary>
        public Double getBankcashdeposit()
        {
            return bankcashdeposit;
        }

        public void setBankcashdeposit(Double bankcashdeposit)
        {
            this.bankcashdeposit = bankcashdeposit;
        }

        public Double getBankcashwithdraw()
        {
            return bankcashwithdraw;
        }

        public void setBankcashwithdraw(Double bankcashwithdraw)
        {
            this.bankcashwithdraw = bankcashwithdraw;
        }

        public Double getBankcomdeposit()
        {
            return bankcomdeposit;
        }

        public void setBankcomdeposit(Double bankcomdeposit)
        {
            this.bankcomdeposit = bankcomdeposit;
        }

        public Double getBankcomwithdraw()
        {
            return bankcomwithdraw;
        }

        public void setBankcomwithdraw(Double bankcomwithdraw)
        {
            this.bankcomwithdraw = bankcomwithdraw;
        }

        public Double getBankfaodeposit()
        {
            return bankfaodeposit;
        }

        public void setBankfaodeposit(Double bankfaodeposit)
        {
            this.bankfaodeposit = bankfaodeposit;
        }

        public Double getBankfaowithdraw()
        {
            return bankfaowithdraw;
        }

        public void setBankfaowithdraw(Double bankfaowithdraw)
        {
            this.bankfaowithdraw = bankfaowithdraw;
        }

        /// <summary>
        /// Returns null when never set, so callers must check before calling string methods on the
        /// result.
        /// </summary>
        public String getBoClientType()
        {
            return boClientType;
        }

        public void setBoClientType(String boClientType)
        {
            this.boClientType = boClientType;
        }

        public Double getCommledger()
        {
            return commledger;
        }

        public void setCommledger(Double commledger)
        {
            this.commledger = commledger;
        }

        public int getCompanyId()
        {
            return companyId;
        }

        /// <summary>
        /// No range check is made: negative or zero ids are stored as given.
        /// </summary>
        public void setCompanyId(int companyId)
        {
            this.companyId = companyId;
        }

        public Double getFaoledger()
        {
            return faoledger;
        }

        public void setFaoledger(Double faoledger)
        {
            this.faoledger = faoledger;
        }

        public Double getLedger()
        {
            return ledger;
        }

        public void setLedger(Double ledger)
        {
            this.ledger = ledger;
        }

        public String getLocation()
        {
            return location;
        }

        public void setLocation(String location)
        {
            this.location = location;
        }

        public String getRegion()
        {
            return region;
        }

        public void setRegion(String region)
        {
            this.region = region;
        }

        public Double getSpanMarginMcxsx()
        {
            return spanMarginMcxsx;
        }

        public void setSpanMarginMcxsx(Double spanMarginMcxsx)
        {
            this.spanMarginMcxsx = spanMarginMcxsx;
        }

        public Double getSpanMarginNsecd()
        {
            return spanMarginNsecd;
        }

        public void setSpanMarginNsecd(Double spanMarginNsecd)
        {
            this.spanMarginNsecd = spanMarginNsecd;
        }

        public Double getSpanMarginNsefo()
        {
            return spanMarginNsefo;
        }

        public void setSpanMarginNsefo(Double spanMarginNsefo)
        {
            this.spanMarginNsefo = spanMarginNsefo;
        }

        public Double getSpanmarginbsefo()
        {
            return spanmarginbsefo;
        }

        public void setSpanmarginbsefo(Double spanmarginbsefo)
        {
            this.spanmarginbsefo = spanmarginbsefo;
        }

        public Double getSpanmgndgcx()
        {
            return spanmgndgcx;
        }

        public void setSpanmgndgcx(Double spanmgndgcx)
        {
            this.spanmgndgcx = spanmgndgcx;
        }

        public Double getSpanmgnmcx()
        {
            return spanmgnmcx;
        }

        public void setSpanmgnmcx(Double spanmgnmcx)
        {
            this.spanmgnmcx = spanmgnmcx;
        }

        public Double getSpanmgnncdex()
        {
            return spanmgnncdex;
        }

        public void setSpanmgnncdex(Double spanmgnncdex)
        {
            this.spanmgnncdex = spanmgnncdex;
        }

        public Double getSpanmgnnmce()
        {
            return spanmgnnmce;
        }

        public void setSpanmgnnmce(Double spanmgnnmce)
        {
            this.spanmgnnmce = spanmgnnmce;
        }

        public int getExcludedRMSUser()
        {
            return ExcludedRMSUser;
        }

        /// <summary>
        /// Any int, including negatives, is stored; the class attaches no meaning to particular
        /// values.
        /// </summary>
        public void setExcludedRMSUser(int ExcludedRMSUser)
        {
            this.ExcludedRMSUser = ExcludedRMSUser;
        }

        public Double getCashSales()
        {
            return cashSales;
        }

        public void setCashSales(Double cashSales)
        {
            this.cashSales = cashSales;
        }

        /// <summary>
        /// From here on the accessors are written in a compact layout but behave the same way: one
        /// field is read or written, and nothing else happens.
        /// </summary>
        public Double getBtstMarginBooked() {
    return btstMarginBooked;
  }

  public void setBtstMarginBooked(Double btstMarginBooked) {
    this.btstMarginBooked = btstMarginBooked;
  }

  public Double getBtstMarginReleased() {
    return btstMarginReleased;
  }

  public void setBtstMarginReleased(Double btstMarginReleased) {
    this.btstMarginReleased = btstMarginReleased;
  }

  public Double getMtfMarginBooked() {
    return mtfMarginBooked;
  }

  public void setMtfMarginBooked(Double mtfMarginBooked) {
    this.mtfMarginBooked = mtfMarginBooked;
  }

  public Double getMtfMarginReleased() {
    return mtfMarginReleased;
  }

  public void setMtfMarginReleased(Double mtfMarginReleased) {
    this.mtfMarginReleased = mtfMarginReleased;
  }

  /// <summary>
  /// Double is signed and the setter checks no sign, so negative figures are kept as given.
  /// </summary>
  public Double getMarginPandL() {
    return marginPandL;
  }

  public void setMarginPandL(Double marginPandL) {
    this.marginPandL = marginPandL;
  }

  public Double getCashPandL() {
    return cashPandL;
  }

  public void setCashPandL(Double cashPandL) {
    this.cashPandL = cashPandL;
  }

  public Double getFaoPandL() {
    return faoPandL;
  }

  public void setFaoPandL(Double faoPandL) {
    this.faoPandL = faoPandL;
  }

  public Double getComPandL() {
    return comPandL;
  }

  public void setComPandL(Double comPandL) {
    this.comPandL = comPandL;
  }

  public Double getBtstPandL() {
    return btstPandL;
  }

  public void setBtstPandL(Double btstPandL) {
    this.btstPandL = btstPandL;
  }

  public Double getMtfPandL() {
    return mtfPandL;
  }

  public void setMtfPandL(Double mtfPandL) {
    this.mtfPandL = mtfPandL;
  }

  public Double getCashPurchase() {
    return cashPurchase;
  }

  public void setCashPurchase(Double cashPurchase) {
    this.cashPurchase = cashPurchase;
  }

  public Double getPremiumBooked() {
    return premiumBooked;
  }

  public void setPremiumBooked(Double premiumBooked) {
    this.premiumBooked = premiumBooked;
  }

  public Double getMarginPurchase() {
    return marginPurchase;
  }

  public void setMarginPurchase(Double marginPurchase) {
    this.marginPurchase = marginPurchase;
  }

  public Double getMarginSales() {
    return marginSales;
  }

  public void setMarginSales(Double marginSales) {
    this.marginSales = marginSales;
  }
    
      /// <summary>
      /// getAddmgnmcxsxfo reads the capitalised field Addmgnmcxsxfo, not addmgnMcxsx.
      /// </summary>
      public Double getAddmgnmcxsxfo()
        {
            return Addmgnmcxsxfo;
        }

        public void setAddmgnmcxsxfo(Double Addmgnmcxsxfo)
        {
            this.Addmgnmcxsxfo = Addmgnmcxsxfo;
        }




        public Double getAddmgnmcxsxfoIntraday()
        {
            return AddmgnmcxsxfoIntraday;
        }

        public void setAddmgnmcxsxfoIntraday(Double AddmgnmcxsxfoIntraday)
        {
            this.AddmgnmcxsxfoIntraday = AddmgnmcxsxfoIntraday;
        }





        public Double getSpanmarginmcxsxfo()
        {
            return Spanmarginmcxsxfo;
        }

        public void setSpanmarginmcxsxfo(Double Spanmarginmcxsxfo)
        {
            this.Spanmarginmcxsxfo = Spanmarginmcxsxfo;
        }





        /// <summary>
        /// Plain field access; pendingJournal has no effect on ledger or on any other balance in
        /// this class.
        /// </summary>
        public Double getPendingJournal()
        {
            return pendingJournal;
        }

        public void setPendingJournal(Double pendingJournal)
        {
            this.pendingJournal = pendingJournal;
        }




        public Double getInitialBP()
        {
            return InitialBP;
        }

        public void setInitialBP(Double InitialBP)
        {
            this.InitialBP = InitialBP;
        }




        public Double getPledge()
        {
            return pledge;
        }

        public void setPledge(Double pledge)
        {
            this.pledge = pledge;
        }




        public Double getActualHoldingVal()
        {
            return actualHoldingVal;
        }

        /// <summary>
        /// The parameter differs from the field only in the case of its first letter, so it does
        /// not hide the field; this. is optional here but harmless.
        /// </summary>
        public void setActualHoldingVal(Double ActualHoldingVal)
        {
            this.actualHoldingVal = ActualHoldingVal;
        }




        /// <summary>
        /// Returns the int as set, or 0 when never set.
        /// </summary>
        public int getExcludeRmsMessagePopUp()
        {
            return ExcludeRmsMessagePopUp;
        }

        public void setExcludeRmsMessagePopUp(int ExcludeRmsMessagePopUp)
        {
            this.ExcludeRmsMessagePopUp = ExcludeRmsMessagePopUp;
        }




        public Double getAdminDeposite()
        {
            return AdminDeposite;
        }

        /// <summary>
        /// Like every other setter it overwrites any earlier value, so the most recent call wins.
        /// </summary>
        public void setAdminDeposite(Double AdminDeposite)
        {
            this.AdminDeposite = AdminDeposite;
        }

    }
}
