/*
 * Carries a sell-side reply: a transaction ID string and a remaining quantity held as a long, both
 * read and written through plain accessors. The constructor stamps only the local creation time on
 * a new header; unlike the other DTOs here, it sets no message type.
 */
using System;
using OMSMessagingAPI.Exceptions;
namespace OMSMessagingAPI.Messages.FixMessage.Response
{
    public class FixSellSideResponseDTO : OMSDTO
    {
        String fixtransID;
        long remainingqty;
        public FixSellSideResponseDTO()
        {
            OMSDTOHeader dtoheader = new OMSDTOHeader();
            dtoheader = new OMSDTOHeader();
            dtoheader.setCreationTime(DateTime.Now);
            setDTOHeader(dtoheader);
        }

        public String getFixtransID()
        {
            return fixtransID;
        }

        public void setFixtransID(String fixtransID)
        {
            this.fixtransID = fixtransID;
        }

        public long getRemainingQty()
        {
            return remainingqty;
        }

        public void setRemainingQty(long remainingQty)
        {
            this.remainingqty = remainingQty;
        }


    }
}
