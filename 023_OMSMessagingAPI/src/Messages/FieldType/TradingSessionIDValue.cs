/*
 * Numbers sessions from CONTINUOUS as 1, and the others follow implicitly as 2 to 4.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum TradingSessionIDValue
	{
		CONTINUOUS = 1, PREOPEN, POSTCLOSE, AFTERHOURS
	}
}
