/*
 * Numbers application categories from 1, so an unset field's default 0 names none.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum AppCategoryValue
	{
		ADMIN = 1,
		SURV = 2,
		STREAM = 3,
		NONSTREAM = 4
	}
}
