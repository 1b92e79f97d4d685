/*
 * Holds an ordered list of other DTOs in one response. The constructor creates the list empty and
 * gives the header the current time and the NESTED_REQUEST message type.
 */
using System;
using System.Collections.Generic;
using OMSMessagingAPI.Messages;

namespace OMSMessagingAPI.Messages.Order.Response
{
    public class NestedResponseDTO : OMSDTO
    {
        private List<OMSDTO> dtoList;

        public NestedResponseDTO()
        {
            OMSDTOHeader header = new OMSDTOHeader();
            header.setCreationTime(DateTime.Now);
            header.setMessageType(MessageTypes.getMessageType(MessageType.NESTED_REQUEST));
            setDTOHeader(header);
            dtoList = new List<OMSDTO>();
        }

        public List<OMSDTO> getDtoList() 
        {
            return dtoList;
        }

        /// <summary>
        /// Stores the given list reference itself. Passing null makes later getOMSDTO and setOMSDTO
        /// calls throw NullReferenceException.
        /// </summary>
        public void setDtoList(List<OMSDTO> dtoList)
        {
            this.dtoList = dtoList;
        }

        /// <summary>
        /// The index is zero-based. Outside 0 to count minus one, the List indexer throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        public OMSDTO getOMSDTO(int index)
        {
            return  dtoList[index];
        }

        /// <summary>
        /// Appends to the end of the list, so two calls leave two entries, in call order.
        /// </summary>
        public void setOMSDTO(OMSDTO omsDTO)
        {
            dtoList.Add(omsDTO);
        }
    }
}
