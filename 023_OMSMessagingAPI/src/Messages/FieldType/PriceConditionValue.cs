/*
 * Numbers price conditions 1 to 6, so 0 matches no member.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum PriceConditionValue
	{
		MKT = 1, LMT = 2, STL = 3, MIT = 4, BLO = 5, STLM = 6
	}
}
