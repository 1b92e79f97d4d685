/*
 * Numbers margin request kinds from 1, so 0 matches no member.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum FOMarginReqTypeValue
	{
		SPAN = 1, ADDMARGIN = 2, SPAN_AND_ADDMARGIN = 3, SPAN_AND_ADD_MARGIN_CALCULATOR = 4
	}

}
