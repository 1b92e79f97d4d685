/*
 * Numbers report response formats: XML is 1, string is 2, bytes is 3.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum RptResponseMsgTypeVal
	{
		XML_MESSAGE = 1,
		STRING_MESSAGE = 2,
		BYTE_MESSAGE = 3
	}
}
