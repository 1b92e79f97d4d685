/*
 * Hands out OMSServices through one eagerly created factory instance. Multi-threaded callers get
 * the result of OMSServiceProvider.getInstance() on every call. Single-threaded callers get the
 * first such result, which is cached in the factory and reused after that.
 */
namespace OMSMessagingAPI.Services
{
    public class OMSServiceFactory
    {
        private OMSServices omsService;

        private OMSServiceFactory()
        {
        }

        private static OMSServiceFactory serviceFact = new OMSServiceFactory();

        public static OMSServiceFactory getInstance()
        {
            return serviceFact;
        }

        /* Gets OMSServices 
         * @param multiThreaded
         * @return OMSServices
         */
        public OMSServices getOMSServices(bool multiThreaded)
        {
            if (multiThreaded)
            {
                return OMSServiceProvider.getInstance();
            }
            else if (omsService == null)
            {
                omsService = OMSServiceProvider.getInstance();
            }

            return omsService;
        }
    }
}
