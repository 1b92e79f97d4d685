/*
 * Numbers authentication request kinds, with NORMAL as 0 and therefore the default.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum AuthReqType
	{
		NORMAL = 0, TWOFACTOR = 1, PAN = 2, DOB = 3
	}
}
