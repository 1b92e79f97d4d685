/*
 * Transport choices for a connection; NONE is 0, so an unset field reads NONE.
 */
namespace FEAPI
{
    public enum ConnectionProtocol
    {
        NONE = 0,
        TCP = 1,
        UDP = 2,
        HTTP = 3,
        TIBCO_Rv = 4
    }

}
