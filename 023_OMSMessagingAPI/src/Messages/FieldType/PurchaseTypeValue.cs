/*
 * Numbers purchase kinds FRESH, ADDITIONAL and SIP as 1 to 3.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum PurchaseTypeValue
	{
		FRESH = 1, ADDITIONAL = 2, SIP = 3
	}
}
