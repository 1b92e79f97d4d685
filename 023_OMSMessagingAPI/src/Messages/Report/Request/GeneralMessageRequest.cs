/*
 * Builds a general report request with many optional filters, set through plain setters: user
 * codes, venue, security, series, instrument, product, status, channel, transaction ID, type
 * filter, handling instruction and depository settlement. The constructor stamps a report-request
 * header with the current time and sets response message type 1. It sets no bean name or method
 * number, so those keep whatever ReportRequest holds until a caller sets them. There is no
 * validate() here, and nothing in this class rejects any combination of filters.
 */
using System;
using OMSMessagingAPI.Messages.FieldType;
using OMSMessagingAPI.Messages.Report.Request;

namespace OMSMessagingAPI.Messages.Report.Request
{
    public class GeneralMessageRequest : ReportRequest
    {
        private String orderingUserCode;
        private String enteringUserCode;
        private String venueCode;
        private String securityCode;
        private String series;
        private String instrumentType;
        /// <summary>
        /// productType, orderStatus and channel are raw ints; FieldType validators such as
        /// ProductType.validType are not called on them here.
        /// </summary>
        private int productType;
        private int orderStatus;
        private int channel;
        /// <summary>
        /// transID reads 0 when never set, as do the other numeric filters, so a caller cannot tell
        /// unset from an explicit 0.
        /// </summary>
        private long transID;
        private String typeFilter;
        private int handlInst;
        private String depositorySettlement;
        private String exgIdentNo;
        private String langAccountID;

        public GeneralMessageRequest()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(DateTime.Now);
            dtoHeader.setMessageType(MessageTypes
                    .getMessageType(MessageType.REPORT_REQUEST));

            setDTOHeader(dtoHeader);
            setRptResponseMsgType(1);
        }

          /// <summary>
          /// String filters default to null, so an unset filter and one set to null look the same
          /// through the getters.
          /// </summary>
          public void setDepositorySettlement(string depositorySettlement)
          {
              this.depositorySettlement = depositorySettlement;
          }
          public string getDepositorySettlement()
          {
              return depositorySettlement;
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

          public void setLangAccountID(String langAccountID)
          {
              this.langAccountID = langAccountID;
          }

          public void setExgIdentNo(String exgIdentNo)
          {
              this.exgIdentNo = exgIdentNo;
          }


          public void setEnteringUserCode(String enteringUserCode)
          {
              this.enteringUserCode = enteringUserCode;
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

          public String getInstrumentType()
          {
              return instrumentType;
          }

          public void setInstrumentType(String instrumentType)
          {
              this.instrumentType = instrumentType;
          }

          public String getSeries()
          {
              return series;
          }

          public void setSeries(String series)
          {
              this.series = series;
          }

          public int getProductType()
          {
              return productType;
          }

          public void setProductType(int productType)
          {
              this.productType = productType;
          }

          public int getOrderStatus()
          {
              return orderStatus;
          }

          public void setOrderStatus(int orderStatus)
          {
              this.orderStatus = orderStatus;
          }

          public int getChannel()
          {
              return channel;
          }

          public void setChannel(int channel)
          {
              this.channel = channel;
          }

          public long getTransID()
          {
              return transID;
          }

          /// <summary>
          /// The long is stored as given. 0 is a legal value here, even though OrderStatusRequest
          /// treats 0 as missing.
          /// </summary>
          public void setTransID(long transID)
          {
              this.transID = transID;
          }

          public String getTypeFilter()
          {
              return typeFilter;
          }

          /// <summary>
          /// The type filter is free text with no format check.
          /// </summary>
          public void setTypeFilter(String typeFilter)
          {
              this.typeFilter = typeFilter;
          }

          public int getHandlInst()
          {
              return handlInst;
          }

          /// <summary>
          /// handlInst is stored as given, with no range check.
          /// </summary>
          public void setHandlInst(int handlInst)
          {
              this.handlInst = handlInst;
          }

    }
}
