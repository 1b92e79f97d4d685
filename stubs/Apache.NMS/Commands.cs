// Stand-in for Apache.NMS.ActiveMQ.Commands: the message and destination classes of the
// ActiveMQ client. A received message is an instance of exactly the class its sender created
// (ActiveMQMessage, ActiveMQMapMessage, ActiveMQBytesMessage, ActiveMQTextMessage), since the
// callers compare GetType() with typeof.
using System;
using Apache.NMS.Util;

namespace Apache.NMS.ActiveMQ.Commands
{
    public abstract class ActiveMQDestination : IDestination
    {
        private readonly string physicalName;

        protected ActiveMQDestination(string name) { physicalName = name; }

        public string PhysicalName { get { return physicalName; } }
        public abstract bool IsTopic { get; }
        public bool IsQueue { get { return !IsTopic; } }

        // The STOMP destination header; temporary destinations are plain broker destinations
        // with a unique name (see Session.CreateTemporaryTopic).
        internal string StompName { get { return (IsTopic ? "/topic/" : "/queue/") + physicalName; } }

        internal abstract byte Kind { get; }

        internal static ActiveMQDestination Create(byte kind, string name)
        {
            switch (kind)
            {
                case 1: return new ActiveMQQueue(name);
                case 2: return new ActiveMQTopic(name);
                case 3: return new ActiveMQTempQueue(name);
                case 4: return new ActiveMQTempTopic(name);
                default: return null;
            }
        }

        public override string ToString() { return StompName; }
        public override bool Equals(object obj)
        {
            ActiveMQDestination other = obj as ActiveMQDestination;
            return other != null && other.IsTopic == IsTopic && other.physicalName == physicalName;
        }
        public override int GetHashCode() { return StompName.GetHashCode(); }
    }

    public class ActiveMQQueue : ActiveMQDestination, IQueue
    {
        public ActiveMQQueue(string name) : base(name) { }
        public string QueueName { get { return PhysicalName; } }
        public override bool IsTopic { get { return false; } }
        internal override byte Kind { get { return 1; } }
    }

    public class ActiveMQTopic : ActiveMQDestination, ITopic
    {
        public ActiveMQTopic(string name) : base(name) { }
        public string TopicName { get { return PhysicalName; } }
        public override bool IsTopic { get { return true; } }
        internal override byte Kind { get { return 2; } }
    }

    public class ActiveMQTempQueue : ActiveMQQueue, ITemporaryQueue
    {
        public ActiveMQTempQueue(string name) : base(name) { }
        internal override byte Kind { get { return 3; } }
        // The broker drops an unused queue by itself; nothing is held on this side.
        public void Delete() { }
    }

    public class ActiveMQTempTopic : ActiveMQTopic, ITemporaryTopic
    {
        public ActiveMQTempTopic(string name) : base(name) { }
        internal override byte Kind { get { return 4; } }
        /// <summary>
        /// The body is empty, so the topic stays on the broker. The ActiveMQ client's Delete
        /// instead asks the broker to remove the temporary destination.
        /// </summary>
        public void Delete() { }
    }

    public class ActiveMQMessage : IMessage
    {
        private readonly PrimitiveMap properties = new PrimitiveMap();

        public string NMSCorrelationID { get; set; }
        public IDestination NMSReplyTo { get; set; }
        public IDestination NMSDestination { get; set; }
        public IPrimitiveMap Properties { get { return properties; } }
    }

    public class ActiveMQMapMessage : ActiveMQMessage, IMapMessage
    {
        private readonly PrimitiveMap body = new PrimitiveMap();
        public IPrimitiveMap Body { get { return body; } }
    }

    public class ActiveMQTextMessage : ActiveMQMessage, ITextMessage
    {
        public string Text { get; set; }
    }

    public class ActiveMQBytesMessage : ActiveMQMessage, IBytesMessage
    {
        private byte[] content = new byte[0];
        private int position;

        public byte[] Content
        {
            get { return content; }
            set { content = value ?? new byte[0]; position = 0; }
        }

        public long BodyLength { get { return content.Length; } }

        // Reads from the current position; -1 once the body is used up.
        public int ReadBytes(byte[] value)
        {
            if (position >= content.Length) return -1;
            int n = Math.Min(value.Length, content.Length - position);
            Array.Copy(content, position, value, 0, n);
            position += n;
            return n;
        }
    }
}
