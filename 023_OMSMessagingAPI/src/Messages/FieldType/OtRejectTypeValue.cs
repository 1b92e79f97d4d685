/*
 * Numbers reject kinds for new, change and cancel as 1 to 3.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum OtRejectTypeValue
	{
		NewOrderReject = 1, ChangeOrderReject = 2, CancelOrderReject = 3
	}
}
