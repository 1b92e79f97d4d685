/*
 * Indexes fields 0 to 13 without gaps, TransID first and UserCode last.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum OneTouchFieldsValues
	{
		TransID = 0, OtReplyType = 1, VenueSystem = 2, OrdReqSerialNo = 3, MsgType = 4, ErrorCode = 5, ErrorData = 6, FromCD = 7, LmUniqueID = 8, OrderReplyTime = 9, LastVenueModTime = 10, ExecVenueID = 11, MsgSerialNo = 12, UserCode = 13
	}
}
