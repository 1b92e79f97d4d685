/*
 * Builds a multi-leg order request: an OMSDTO whose header is stamped at construction with the
 * current local time and MULTI_LEG_ORDER_REQUEST, plus order-wide fields and a list of
 * RepeatingType legs. The leg list and the noLegs counter are the only state that interacts.
 * setOrderLeg appends one leg and bumps the count, while setOrderLegs replaces the list and resets
 * the count to its size. The other fields are plain values written and read unchanged.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using OMSMessagingAPI.Messages;

namespace OMSMessagingAPI.Messages.Order.Request
{
    public class MultiLegOrderRequestDTO : OMSDTO
    {
        /// <summary>
        /// Created empty in the constructor, so getOrderLegs and setOrderLeg work on a new instance
        /// without any setup.
        /// </summary>
        private List<RepeatingType> orderLegs;
        /// <summary>
        /// Kept in step with orderLegs only by setOrderLeg and setOrderLegs; setNoLegs, or adding
        /// through the list returned by getOrderLegs, changes one without the other.
        /// </summary>
        private int noLegs;
        private String currencyCode;
        private int ioc;
        private int priorityCode;
        private int terminalID;
        private long transID;
        private String proClient;
        private int productType;
        private String orderingUserCode;
        private String enteringUserCode;
        private int segment;
        private String venueCode;
        private int priceCondition;
        private int orderSource;
        private int mktPhaseCD;
        private int covered;
        private String tifCD;
        private int channel;
        /// <summary>
        /// DateTime is a value type, so tifDate reads DateTime.MinValue until set.
        /// </summary>
        private DateTime tifDate;
        private double protectionPercetage;
        private String custodianID;
        private String externalTransID;
        private int anywhereOrder;
        private int oneTouchOrder;
        private int orderSubType;
        private String tradingPassword;
        private int orderType;
        private double SpreadPrice;
        private String remarks;
    public MultiLegOrderRequestDTO()
	{
		
		OMSDTOHeader header =  new OMSDTOHeader();
		header.setCreationTime(DateTime.Now);
		header.setMessageType(MessageTypes.getMessageType(MessageType.MULTI_LEG_ORDER_REQUEST));
		this.setDTOHeader(header);
		// Without this line orderLegs would be null, and the first setOrderLeg call would throw
		// NullReferenceException.
		this.orderLegs = new List<RepeatingType>();

	}
	
	
  public int getNoLegs() {
    return noLegs;
  }
  /// <summary>
  /// Writes the count directly, with no check against orderLegs.Count. For example, after two
  /// setOrderLeg calls, setNoLegs(5) makes getNoLegs return 5 while the list still holds 2 legs.
  /// </summary>
  public void setNoLegs(int noLegs) {
    this.noLegs = noLegs;
  }
  public int getAnywhereOrder() {
    return anywhereOrder;
  }
  public void setAnywhereOrder(int anywhereOrder) {
    this.anywhereOrder = anywhereOrder;
  }
  public int getChannel() {
    return channel;
  }
  public void setChannel(int channel) {
    this.channel = channel;
  }
  public int getCovered() {
    return covered;
  }
  public void setCovered(int covered) {
    this.covered = covered;
  }
  public String getCurrencyCode() {
    return currencyCode;
  }
  public void setCurrencyCode(String currencyCode) {
    this.currencyCode = currencyCode;
  }
  public String getCustodianID() {
    return custodianID;
  }
  public void setCustodianID(String custodianID) {
    this.custodianID = custodianID;
  }
  public String getEnteringUserCode() {
    return enteringUserCode;
  }
  public void setEnteringUserCode(String enteringUserCode) {
    this.enteringUserCode = enteringUserCode;
  }
  public String getExternalTransID() {
    return externalTransID;
  }
  public void setExternalTransID(String externalTransID) {
    this.externalTransID = externalTransID;
  }
  public int getIoc() {
    return ioc;
  }
  public void setIoc(int ioc) {
    this.ioc = ioc;
  }
  public int getMktPhaseCD() {
    return mktPhaseCD;
  }
  public void setMktPhaseCD(int mktPhaseCD) {
    this.mktPhaseCD = mktPhaseCD;
  }
  public int getOneTouchOrder() {
    return oneTouchOrder;
  }
  public void setOneTouchOrder(int oneTouchOrder) {
    this.oneTouchOrder = oneTouchOrder;
  }
  public int getOrderSource() {
    return orderSource;
  }
  public void setOrderSource(int orderSource) {
    this.orderSource = orderSource;
  }
  public int getOrderSubType() {
    return orderSubType;
  }
  public void setOrderSubType(int orderSubType) {
    this.orderSubType = orderSubType;
  }
  public int getOrderType() {
    return orderType;
  }
  public void setOrderType(int orderType) {
    this.orderType = orderType;
  }
  public String getOrderingUserCode() {
    return orderingUserCode;
  }
  public void setOrderingUserCode(String orderingUserCode) {
    this.orderingUserCode = orderingUserCode;
  }
  public int getPriceCondition() {
    return priceCondition;
  }
  public void setPriceCondition(int priceCondition) {
    this.priceCondition = priceCondition;
  }
  public int getPriorityCode() {
    return priorityCode;
  }
  public void setPriorityCode(int priorityCode) {
    this.priorityCode = priorityCode;
  }
  public String getProClient() {
    return proClient;
  }
  public void setProClient(String proClient) {
    this.proClient = proClient;
  }
  public int getProductType() {
    return productType;
  }
  public void setProductType(int productType) {
    this.productType = productType;
  }
  /// <summary>
  /// Stored as a double with no range check, so any figure, negative or above 100, is kept.
  /// </summary>
  public double getProtectionPercetage() {
    return protectionPercetage;
  }
  public void setProtectionPercetage(double protectionPercetage) {
    this.protectionPercetage = protectionPercetage;
  }
  public double getSpreadPrice() {
    return SpreadPrice;
  }
  public void setSpreadPrice(double SpreadPrice) {
    this.SpreadPrice = SpreadPrice;
  }
  public int getSegment() {
    return segment;
  }
  public void setSegment(int segment) {
    this.segment = segment;
  }
  public int getTerminalID() {
    return terminalID;
  }
  public void setTerminalID(int terminalID) {
    this.terminalID = terminalID;
  }
  public String getTifCD() {
    return tifCD;
  }
  public void setTifCD(String tifCD) {
    this.tifCD = tifCD;
  }
  public DateTime getTifDate() {
    return tifDate;
  }
  public void setTifDate(DateTime tifDate) {
    this.tifDate = tifDate;
  }
  public String getTradingPassword() {
    return tradingPassword;
  }
  public void setTradingPassword(String tradingPassword) {
    this.tradingPassword = tradingPassword;
  }
  public long getTransID() {
    return transID;
  }
  public void setTransID(long transID) {
    this.transID = transID;
  }
  public String getVenueCode() {
    return venueCode;
  }
  public void setVenueCode(String venueCode) {
    this.venueCode = venueCode;
  }
  public List<RepeatingType> getOrderLegs() {
    return orderLegs;
  }
  /// <summary>
  /// Stores the caller's list itself, not a copy, so later changes the caller makes to it show up
  /// here without updating noLegs.
  /// </summary>
  public void setOrderLegs(List<RepeatingType> orderLegs) {
    this.orderLegs = orderLegs;
      // Count is read from the just-stored list, so passing null throws NullReferenceException
      // after the field has already been set to null.
      setNoLegs(this.orderLegs.Count);
  }
  /// <summary>
  /// Direct list indexing: an index below 0, or at or past the count, throws
  /// ArgumentOutOfRangeException.
  /// </summary>
  public RepeatingType getOrderLeg(int index) {
    return orderLegs[index];
  }
  /// <summary>
  /// Appends at the end, so legs keep the order in which they are added. Starting from an empty
  /// list, adding A then B gives A index 0, B index 1, and noLegs 2.
  /// </summary>
  public void setOrderLeg(RepeatingType orderLeg) {
    orderLegs.Add(orderLeg);
    // Increments rather than recomputing from Count, so a count already out of step (for example
    // after setNoLegs) stays off by the same amount.
    ++noLegs;
  }

  public String getRemarks() {
    return remarks;
  }
  public void setRemarks(String remarks) {
    this.remarks = remarks;
  }

  
  }
}
