/*
 * Numbers frequencies from WEEKLY as 1 up to ANUALLY as 5.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum FrequncyValue
	{
		WEEKLY = 1, MONTHLY = 2, QUARTERLY = 3, SEMI_ANUALLY = 4, ANUALLY = 5
	}
}
