/*
 * Declares an internal class formToparamConv that has no members.
 */
namespace DBConnection.Class
{
    class formToparamConv
    {
    }
}
