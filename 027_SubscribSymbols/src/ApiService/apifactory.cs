/*
 * Contract for an API object: initialise it from a connection object or a form object, then call
 * GetMBP.
 */
using System;


namespace SubscribSymbols.ApiService
{
    public interface APIFactory
    {
        Object InitApi(Object MdiConnection);
        void Init(Object objFrm);
        void GetMBP();
    }
}
