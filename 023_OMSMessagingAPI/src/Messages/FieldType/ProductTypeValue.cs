/*
 * Numbers product types with gaps, and BTST and MTF share 5 and cannot be told apart once stored.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
	public enum ProductTypeValue
	{
		CASH = 1, INTRADAY = 2, BTST = 5,MTF=5, FAO = 7, FAOINTRADAY = 8, COMMODITY = 9, COMMINTRADAY = 10, SMARTPLUS = 15
		, OCO = 17, TSL = 18
		, GTD = 19, EBO = 20
		, MTFMiddleEast = 21
        , COVER = 22
	}
}
