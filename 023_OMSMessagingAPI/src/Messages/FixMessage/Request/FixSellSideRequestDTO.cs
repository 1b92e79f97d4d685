/*
 * Carries a FIX transaction ID and order state for the sell side, and stores the FIX order type as
 * the header's message type.
 */
using System;
using OMSMessagingAPI.Exceptions;

namespace OMSMessagingAPI.Messages.FixMessage.Request
{
    public class FixSellSideRequestDTO : OMSDTO
    {
        private String fixtransID;

        private int fixorderstate;

        /// <summary>
        /// This reference is kept alongside setDTOHeader so the order-type accessors reach the same
        /// header object. If another header is later installed through setDTOHeader, these
        /// accessors still use this one.
        /// </summary>
        private OMSDTOHeader dtoHeader;

        public FixSellSideRequestDTO()
        {
            // No message type is set here, so it stays 0 until setFixOrderType is called, and
            // validate() rejects 0.
            dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            setDTOHeader(dtoHeader);

        }

        public String getFixtransID()
        {
            return fixtransID;
        }

        public void setFixtransID(String fixtransID)
        {
            this.fixtransID = fixtransID;
        }

        public int getFixOrderState()
        {
            return fixorderstate;
        }

        public void setFixOrderState(int fixorderstate)
        {
            this.fixorderstate = fixorderstate;
        }

        public int getFixOrderType()
        {
            return dtoHeader.getMessageType();

        }

        public void setFixOrderType(int FixOrderType)
        {
            dtoHeader.setMessageType(FixOrderType);

        }

        /// <summary>
        /// Checks only that the message type is non-zero. Nothing else is checked, and the
        /// initial-validation flag is not set here.
        /// </summary>
        public void validate()
        {
            DateTime creationTime = getDTOHeader().getCreationTime();
            if (getDTOHeader().getMessageType() ==
            0)
            {
                throw new FrontEndException(
                    OMSFrontEndErrorCode.getErrorCode
                    (OMSFrontEndErrorCodes.MESSAGE_TYPE_SHOULD_NOT_BE_NULL),
                    ErrorCategory.getErrorCategory
                    (ErrorCategorys.FRONT_END_EXCEPTION),
                    "Message ID Should not be Null");
            }
            
        }

    }
}
