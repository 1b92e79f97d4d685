/*
 * Numbers reply outcomes, ACCEPT as 1 and REJECT as 2, so 0 names neither.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum OtReplyTypeValue
	{
		ACCEPT = 1, REJECT = 2
	}
}
