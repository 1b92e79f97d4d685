/*
 * Numbers handling instructions 1 to 3, so 0 names none of them.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum HandlingInstrValues
	{
		DMA_ORDER = 1, ONE_TOUCH_ORDER = 2, CARE_ORDER = 3
	}
}
