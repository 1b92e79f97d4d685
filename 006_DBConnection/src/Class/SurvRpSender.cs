/*
 * Declares a static FLIP_SPORDBOOK method that takes a DataSet and does nothing.
 */
using System.Data;

namespace DBConnection.Class
{
    public class SurvRpSender
    {
        
        public static void FLIP_SPORDBOOK(DataSet Ds)
        {
        }
    }
}
