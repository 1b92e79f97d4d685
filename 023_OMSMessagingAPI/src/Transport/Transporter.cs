/*
 * Declares the Apache.NMS messaging layer: init with OMSConfig, connect, then publish or request
 * without a reply, or block in requestReply until a timeout, with subscribe routing incoming topic
 * messages to an OMSMessageListener.
 */
using OMSMessagingAPI.Messages;
using OMSMessagingAPI.LiveUpdation;
using Apache.NMS;

namespace OMSMessagingAPI.Transport
{
    public interface Transporter
    {
        void init(OMSConfig omsConfig);

        void connect();

        void publish(string topicName, OMSDTO requestDTO);

        int subscribe(OMSTopic omsTopic, OMSTopic authTopic, OMSMessageListener omsMessageListener);
        int unSubscribe(OMSTopic topic, OMSMessageListener omsMessageListener);

        OMSDTO requestReply(OMSTopic omsTopic, OMSDTO omsDTO, long timeoutInMillis);

        MessageMap requestReply(OMSMessagingAPI.LiveUpdation.MessageMap MessageMap, long timeoutInMillis);

        void request(OMSTopic omsTopic, OMSDTO omsDTO);
        void request(string topicName, object msg);

        void close();

        void Dispose();

        void TestConnection(OMSConfig config);

        bool getConnectionStatus();

        void DeleteActiveMQSesstion(int ID);

        /// <summary>
        /// This timeout parameter is named in seconds, while the other requestReply overloads name
        /// theirs in milliseconds.
        /// </summary>
        MSGDTO requestReply(string topicName, MSGDTO omsDTO, long timeoutInSeconds, bool isApi);

        void closetheread();
    }
}
