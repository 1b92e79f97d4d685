/*
 * Numbers order subtypes sparsely: 0 to 2, 21 to 27, and 37.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum OrderSubTypeValue
	{
		ACTIVATE = 1, SUSPEND = 2, SPREAD = 21, LEG = 22, NORMAL = 0, ONETOUCH = 23, DMA = 24, BATCH = 25, FILE = 26, UNSOLICITED_ORDER = 27, SMARTPLUS_ORDER = 37
	}
}
