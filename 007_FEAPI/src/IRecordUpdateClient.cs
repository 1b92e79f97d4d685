/*
 * Receives update and system messages as MDSMsg, and carries subject and view settings.
 */
using FEAPI.Common;

namespace FEAPI
{


    public interface IRecordUpdateClient
    {
        void OnUpdate(MDSMsg msg);
        void OnSystemMessage(MDSMsg msg);
        string ListenSubject { get; set; }
        string RemoveSubject { get; set; }
        int ViewType { get; set; }
    }
}
