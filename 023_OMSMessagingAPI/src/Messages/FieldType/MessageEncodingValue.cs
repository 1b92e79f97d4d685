/*
 * Numbers encodings from 1, and UTF_16 and UTF_8 take 2 and 3 implicitly.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum MessageEncodingValue
	{
		OMS_FAST_ENCODING = 1, UTF_16, UTF_8
	}
}
