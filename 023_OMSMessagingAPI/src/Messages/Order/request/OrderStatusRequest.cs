/*
 * Builds an order-status query in the MSGDTO message family rather than OMSDTO, with a header
 * whose message type is text rather than an integer code. Callers set the transaction ID, side and
 * symbol. validate() throws FrontEndException at the first one that is missing or invalid.
 */
using System;
using OMSMessagingAPI.Exceptions;
using OMSMessagingAPI.Messages.Order.request;
using OMSMessagingAPI.Messages.FieldType;

namespace OMSMessagingAPI.Messages.Order.request
{
    public class OrderStatusRequest : MSGDTO
    {
        private long transID;
        /// <summary>
        /// The venue ID is carried, but validate() does not check it, so null passes.
        /// </summary>
        private String execVenueID;
        private int buySell;
        private String symbol;

        public OrderStatusRequest()
        {
            MSGDTOHeader dtoHeader = new MSGDTOHeader();

            // The type string is the ToString() text of the OrderStatusRequest member, and the
            // header gets no creation time here.
            dtoHeader
                    .setMsgType(MessageTypeTadawul.OrderStatusRequest.ToString());

            setDTOHeader(dtoHeader);
        }

        public long getTransID()
        {
            return transID;
        }


        public void setTransID(long transID)
        {
            this.transID = transID;
        }


        public String getExecVenueID()
        {
            return execVenueID;
        }


        public void setExecVenueID(String execVenueID)
        {
            this.execVenueID = execVenueID;
        }


        public int getBuySell()
        {
            return buySell;
        }


        public void setBuySell(int buySell)
        {
            this.buySell = buySell;
        }


        public String getSymbol()
        {
            return symbol;
        }


        public void setSymbol(String symbol)
        {
            this.symbol = symbol;
        }



        /// <summary>
        /// Checks run in this order: transID non-zero, side accepted by BuySell.validType, symbol
        /// non-empty. No initial-validation flag is set on success.
        /// </summary>
        public void validate()
        {

            // An unset transID is 0, so this check catches a missing ID; negative values pass.
            if (getTransID() == 0)
            {
                throw new FrontEndException(
                        OMSFrontEndErrorCode
                                .getErrorCode(OMSFrontEndErrorCodes.TRANS_ID_NOT_FOUND),
                        ErrorCategory
                                .getErrorCategory(ErrorCategorys.FRONT_END_EXCEPTION));
            }

            if (!BuySell.validType(getBuySell()))
            {
                throw new FrontEndException(
                        OMSFrontEndErrorCode
                                .getErrorCode(OMSFrontEndErrorCodes.BUY_SELL_SHOULD_NOT_BE_NULL),
                        ErrorCategory
                                .getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Invalid Buy or Sell Value");
            }

            // Trim() makes whitespace count as empty: a symbol of "  " trims to "" and throws. A
            // symbol of " ABC " passes and is stored untrimmed.
            if (getSymbol() == null || getSymbol().Trim() == "")
            {
                throw new FrontEndException(
                        OMSFrontEndErrorCode
                                .getErrorCode(OMSFrontEndErrorCodes.SECURITY_CODE_SHOULD_NOT_BE_NULL),
                        ErrorCategory
                                .getErrorCategory(ErrorCategorys.FRONT_END_VALIDATION_EXCEPTION),
                        "Symbol Should not be Null");
            }

        }

    }
}
