/*
 * Numbers order sides as 1, 2 and 3, so 0 names no side.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum BuySellValues
	{
		BUY = 1, SELL = 2, CROSS = 3
	}
}
