/*
 * Numbers market phases 1 to 10, so 0 names no phase.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum MarketPhaseValue
	{
		DAY = 1, EOD = 2, OPEN = 3, GTC = 4, FOK = 5, GTD = 6, GTW = 7, GTM = 8, FAK = 9, EOS = 10
	}
}
