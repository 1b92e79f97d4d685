/*
 * Encodes a yes/no flag as 1 and 0, with No as the default.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum IocValues
	{
		Yes = 1, No = 0
	}
}
