/*
 * Numbers order sources 0 to 8, with NORMAL being the default 0.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum OrderSourceValue
	{
		NORMAL = 0, BATCH = 1, FILE = 2, BASKET = 3, OFFLINE = 4, RMS = 5, MARGINVIOLATIONSQUAREOFF = 6,
        CEP = 7, KILLSWITCH = 8
	}
}
