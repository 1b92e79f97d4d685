/*
 * Bundles several DTOs into one NESTED_REQUEST message: the constructor stamps a fresh header and
 * starts an empty list, setOMSDTO appends to it, and getOMSDTO reads by position.
 */
using System;
using System.Collections.Generic;

namespace OMSMessagingAPI.Messages.Order.Request
{
    public class NestedRequestDTO : OMSDTO
    {
        private List<OMSDTO> dtoList;


        public NestedRequestDTO()
        {
            OMSDTOHeader dtoheader = new OMSDTOHeader();
            dtoheader.setCreationTime(DateTime.Now);
            dtoheader.setMessageType(MessageTypes.getMessageType(MessageType.NESTED_REQUEST));
            setDTOHeader(dtoheader);
            dtoList = new List<OMSDTO>();
        }
        public List<OMSDTO> getDtoList()
        {
            return dtoList;
        }

        public void setDtoList(List<OMSDTO> dtoList)
        {
            this.dtoList = dtoList;
        }

        /// <summary>
        /// Index 0 is the first DTO appended; an index outside the list throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        public OMSDTO getOMSDTO(int index)
        {
            return dtoList[index];
        }

        /// <summary>
        /// Appends rather than replaces; duplicates and nulls are kept.
        /// </summary>
        public void setOMSDTO(OMSDTO omsDTO)
        {
            dtoList.Add(omsDTO);
        }
    }
}
