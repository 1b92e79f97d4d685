/*
 * Encodes a three-way flag: 0 for unset, 1 for y, 2 for N.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum StopLossTriggeredValue
	{
		NULL = 0, y = 1, N = 2
	}
}
