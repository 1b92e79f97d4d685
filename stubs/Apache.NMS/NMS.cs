// Stand-in for the Apache.NMS client interfaces (the NuGet package is not served here).
// Only the members the project's callers use; the work is done by the STOMP classes in
// Apache.NMS.ActiveMQ (Stomp.cs) against the local ActiveMQ broker.
using System;
using System.Collections;

namespace Apache.NMS
{
    public delegate void MessageListener(IMessage message);
    public delegate void ConnectionInterruptedListener();
    public delegate void ConnectionResumedListener();

    public enum MsgDeliveryMode { Persistent, NonPersistent }

    public class NMSException : Exception
    {
        public NMSException(string message) : base(message) { }
        public NMSException(string message, Exception innerException) : base(message, innerException) { }
    }

    public interface IConnectionFactory
    {
        IConnection CreateConnection();
    }

    public interface IConnection : IDisposable
    {
        /// <summary>
        /// Only the parameterless overload is declared here, unlike Apache.NMS, whose IConnection
        /// also has CreateSession(AcknowledgementMode).
        /// </summary>
        ISession CreateSession();
        void Start();
        void Close();
        TimeSpan RequestTimeout { get; set; }
        event ConnectionInterruptedListener ConnectionInterruptedListener;
        event ConnectionResumedListener ConnectionResumedListener;
    }

    public interface ISession : IDisposable
    {
        IQueue GetQueue(string name);
        ITopic GetTopic(string name);
        ITemporaryTopic CreateTemporaryTopic();
        IMessageConsumer CreateConsumer(IDestination destination);
        IMessageProducer CreateProducer(IDestination destination);
        IMessage CreateMessage();
        IMapMessage CreateMapMessage();
        ITextMessage CreateTextMessage();
        IBytesMessage CreateBytesMessage(byte[] body);
        void Close();
    }

    public interface IMessageProducer : IDisposable
    {
        void Send(IMessage message);
        MsgDeliveryMode DeliveryMode { get; set; }
        void Close();
    }

    public interface IMessageConsumer : IDisposable
    {
        event MessageListener Listener;
        IMessage Receive(TimeSpan timeout);
        void Close();
    }

    public interface IDestination
    {
        bool IsTopic { get; }
        bool IsQueue { get; }
    }

    public interface IQueue : IDestination { string QueueName { get; } }
    public interface ITopic : IDestination { string TopicName { get; } }
    public interface ITemporaryQueue : IQueue { void Delete(); }
    public interface ITemporaryTopic : ITopic { void Delete(); }

    /// <summary>
    /// This stub declares only four IMessage members; the Apache.NMS interface has more, such as
    /// NMSMessageId, NMSTimestamp and Acknowledge, which code here cannot call.
    /// </summary>
    public interface IMessage
    {
        string NMSCorrelationID { get; set; }
        IDestination NMSReplyTo { get; set; }
        IDestination NMSDestination { get; }
        IPrimitiveMap Properties { get; }
    }

    public interface IMapMessage : IMessage
    {
        IPrimitiveMap Body { get; }
    }

    public interface ITextMessage : IMessage
    {
        string Text { get; set; }
    }

    public interface IBytesMessage : IMessage
    {
        long BodyLength { get; }
        int ReadBytes(byte[] value);
    }

    public interface IPrimitiveMap
    {
        bool Contains(object key);
        int Count { get; }
        ICollection Keys { get; }
        object this[string key] { get; set; }
        string GetString(string key);
        void SetString(string key, string value);
        bool GetBool(string key);
        void SetBool(string key, bool value);
        int GetInt(string key);
        void SetInt(string key, int value);
        long GetLong(string key);
        void SetLong(string key, long value);
        double GetDouble(string key);
        void SetDouble(string key, double value);
        byte[] GetBytes(string key);
        void SetBytes(string key, byte[] value);
        IDictionary GetDictionary(string key);
        void SetDictionary(string key, IDictionary dictionary);
    }
}
