/*
 * Numbers market segments, with CM as 1 and FO as 2.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum SegmentValue
	{
		CM = 1, FO = 2
	}
}
