/*
 * Numbers order states from 0, so FIX_ACCEPT_ORDER is the default value.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum FixOrderStatesValues
	{
		FIX_ACCEPT_ORDER = 0, FIX_REJECT_ORDER = 1, FIX_FREEZE_ORDER = 2, FIX_CONFIRM_ORDER = 3
	}
}
