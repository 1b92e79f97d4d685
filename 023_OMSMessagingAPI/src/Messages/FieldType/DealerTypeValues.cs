/*
 * Numbers dealer kinds, and NORMAL_USER is 0 and so the default value.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum DealerTypeValues
	{
		NORMAL_USER = 0, OT_DEALER = 1, OTR_DEALER = 2
	}
}
