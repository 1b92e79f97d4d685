/*
 * Numbers price kinds: by value is 1 and by percent is 2.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum PriceTypeValue
	{
		PRICE_BY_VALUE = 1, PRICE_BY_PERCENT = 2
	}
}
