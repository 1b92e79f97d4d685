/*
 * Response message holding a request ID and request time. It is built with a header carrying the
 * current local time and the CL_TYPE_CHANGE_RESPONSE message type, and its fields are plain
 * accessors with no validation.
 */
using System;

namespace OMSMessagingAPI.Messages.Risk.Response
{
	public class CLTypeChangeResponseDTO : OMSDTO
	{
		private long reqID;
		private DateTime reqTime;

		public CLTypeChangeResponseDTO()
			: base()
		{
			OMSDTOHeader header = new OMSDTOHeader();
			header.setCreationTime(DateTime.Now);
			header.setMessageType(MessageTypes.getMessageType(MessageType.CL_TYPE_CHANGE_RESPONSE));
			setDTOHeader(header);
		}


		public long getReqID()
		{
			return reqID;
		}

		public void setReqID(long reqID)
		{
			this.reqID = reqID;
		}

		public DateTime getReqTime()
		{
			return reqTime;
		}

		public void setReqTime(DateTime reqTime)
		{
			this.reqTime = reqTime;
		}
	}
}
