/*
 * Encodes whether an order is an anywhere order: Yes is 1, No is 0.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum AnywhereOrderValue
	{
		Yes=1,
		No=0
	}
}
