using OMSMessagingAPI.Transport;
using OMSMessagingAPI.Services;

namespace OMSMessagingAPI
{
    /// <summary>
    /// Entry point: init must run before start or getOMSServices; stop closes the connection that
    /// start opened.
    /// </summary>
    public class OMSAPI
    {
        OMSServices omsServices;
        Transporter transporter;
        OMSConfig config;

        public OMSAPI()
        { }

        /// <summary>
		/// initialise OMS API.the function must be called before calling any method to submit a message to OMS..
		///  It prepares remote method calls like <code>OMSServices.submitOrder(Order)</code>
		/// </summary>
	    /// <param name="config">This parameter is a OMSConfig instance.This contains the 
		/// parameters required to establish connecton to OMS.</param>
        public void init(OMSConfig config)
        {
            this.config = config;
            // The services object depends on the multithread setting, so a new config can give a
            // different implementation.
            this.omsServices = getOMSServiceFactory().getOMSServices(config.isMultiThread());
            this.omsServices.init(config);
        }

        /// <summary>
        /// Starts the transaction.
        /// </summary>
        public void start()
        {
            omsServices.StartTransaction();
        }

        /// <summary>
        /// Creates the transporter chosen by the config id and uses it to test the broker
        /// connection.
        /// </summary>
        public void startTestConnection(OMSConfig config)
        {
            transporter = TransporterFactory.getInstance().getTransporter(config.getTransporteID());
            transporter.TestConnection(config);
        }

        public void stop()
        {
            ((OMSServiceProvider)omsServices).getTransporter().close();
        }

        /// <summary>
        /// Closes the transporter, then rebuilds services with the last config passed to init.
        /// </summary>
        public void restart()
        {
            stop();
            init(config);
            start();
        }

        /// <summary>
		/// This function accesses all OMS services.
		/// </summary>
        public OMSServices getOMSServices()
        {
            return omsServices;
        }

        private OMSServiceFactory getOMSServiceFactory()
        {
            return OMSServiceFactory.getInstance();
        }

    }
}
