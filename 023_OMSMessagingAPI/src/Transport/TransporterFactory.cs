/*
 * Hands out transporters through one shared, eagerly created instance. A type of 2 yields a new
 * FrontEndAMQTransporter on each call, and any other value returns null.
 */
namespace OMSMessagingAPI.Transport
{
    public class TransporterFactory
    {
        public const int JMS_TRASPORT = 2;
        private static TransporterFactory transporterFactory = new TransporterFactory();

        private TransporterFactory() { }

        public static TransporterFactory getInstance()
        {
            return transporterFactory;
        }

        public Transporter getTransporter(int transportType)
        {
            if (transportType == JMS_TRASPORT)
            {
                return new FrontEndAMQTransporter();
            }
            return null;
        }
    }
}
