/*
 * Numbers order kinds 0 to 2, with NORMAL_ORDER being the default 0.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum OneTouchValue
	{
		NORMAL_ORDER = 0, ONETOUCH_ORDER = 1, OTRECIVER_ORDER = 2
	}
}
