/*
 * Holds the two margin figures returned for a margin calculation, under a header stamped with the
 * current time and the margin-calculate-response message type.
 */
using System;

namespace OMSMessagingAPI.Messages.AS.Response
{
    public class MarginCalculateResponseDTO : OMSDTO
    {
        /// <summary>
        /// Both margins are plain doubles that default to 0, so an unset margin cannot be told
        /// apart from a computed zero.
        /// </summary>
        private double addMgn;
        private double spanMgn;

        public MarginCalculateResponseDTO()
        {
            OMSDTOHeader dtoHeader = new OMSDTOHeader();
            dtoHeader.setCreationTime(System.DateTime.Now);
            dtoHeader.setMessageType((MessageTypes
                    .getMessageType(MessageType.MARGIN_CALCULATE_RESPONSE))); setDTOHeader(dtoHeader);
        }

        public double getAddMgn()
        {
            return addMgn;
        }


        public void setAddMgn(double addMgn)
        {
            this.addMgn = addMgn;
        }


        public double getSpanMgn()
        {
            return spanMgn;
        }


        public void setSpanMgn(double spanMgn)
        {
            this.spanMgn = spanMgn;
        }

    }
}
