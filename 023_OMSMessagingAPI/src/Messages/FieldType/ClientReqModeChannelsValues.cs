/*
 * Numbers client request modes 0 to 4, with OTHER as the default 0.
 */
namespace OMSMessagingAPI.Messages.FieldType
{
    public enum ClientReqModeChannelsValues
    {
        OTHER = 0, FLIP_WEB = 1, FLIP_THICK_WEB = 2, FLIP_THICK_TRD_DIRECT = 3, FLIP_THICK_TRD_TELEPHONE = 4,
    }
}
