/*
 * Numbers request kinds from EXERCISE as 1 up to DELIVERY as 6.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
    public enum requestType
    {
        EXERCISE = 1,
        WITHDRAW = 2,
        POSITION_ADJUST = 3,
        MARGIN_DISPOSITION = 4,
        PLEDGE = 5,
        DELIVERY = 6
    }
}
