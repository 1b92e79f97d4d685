/*
 * Declares an internal class UDPTest that holds no members or code.
 */
using mivoBex.DataBase;
using System.Net.Sockets;
namespace mivoBex.friends
{
    class UDPTest
    {
        
    }
}
