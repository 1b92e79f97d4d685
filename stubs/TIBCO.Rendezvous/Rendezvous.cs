// Stand-in for the TIBCO Rendezvous .NET library, which is not to be had here. It holds only the
// members 007_FEAPI Connections/RvConnection.cs calls. Messages keep their fields, but there is no
// Rendezvous daemon to talk to: opening a NetTransport throws RendezvousException, so the RV
// connection reports a connection error instead of running.
using System;
using System.Collections.Generic;

namespace TIBCO.Rendezvous
{
    public class RendezvousException : Exception
    {
        public RendezvousException(string message) : base(message) { }
    }

    public static class Environment
    {
        /// <summary>
        /// Does nothing here; in the TIBCO library this call starts the Rendezvous machinery and
        /// must come before any transport or message is made.
        /// </summary>
        public static void Open() { }
    }

    public abstract class Transport
    {
        public abstract void Send(Message message);
        public abstract Message SendRequest(Message request, double timeout);
        public abstract string CreateInbox();
        public abstract void Destroy();
    }

    public class NetTransport : Transport
    {
        public NetTransport(string service, string network, string daemon)
        {
            throw new RendezvousException("No Rendezvous daemon available (service '" + service + "', network '" + network + "', daemon '" + daemon + "').");
        }

        public override void Send(Message message) { throw new RendezvousException("Transport not valid."); }
        public override Message SendRequest(Message request, double timeout) { throw new RendezvousException("Transport not valid."); }
        public override string CreateInbox() { throw new RendezvousException("Transport not valid."); }
        public override void Destroy() { }
    }

    public class Opaque
    {
        public byte[] Value;
    }

    public class MessageField
    {
        public readonly string Name;
        public readonly object Value;

        public MessageField(string name, object value)
        {
            Name = name;
            Value = value;
        }
    }

    public class Message
    {
        private readonly Dictionary<string, MessageField> fields = new Dictionary<string, MessageField>();
        public string SendSubject;
        public string ReplySubject;

        /// <summary>An opaque field is kept, and read back, as its bytes.</summary>
        public void AddField(string name, object value, int fieldId)
        {
            Opaque opaque = value as Opaque;
            fields[name] = new MessageField(name, opaque != null ? opaque.Value : value);
        }

        public MessageField GetField(string name)
        {
            MessageField field;
            fields.TryGetValue(name, out field);
            return field;
        }
    }

    public class Queue
    {
    }

    public class Dispatcher
    {
        public readonly Queue Queue;

        public Dispatcher(Queue queue)
        {
            Queue = queue;
        }
    }

    public class MessageReceivedEventArgs : EventArgs
    {
        public readonly Message Message;

        public MessageReceivedEventArgs(Message message)
        {
            Message = message;
        }
    }

    public delegate void MessageReceivedEventHandler(object listener, MessageReceivedEventArgs messageReceivedEventArgs);

    public class Listener
    {
        public readonly string Subject;
        public event MessageReceivedEventHandler MessageReceived;

        /// <summary>
        /// Only the subject is kept and no interest is registered with the queue or transport, so
        /// MessageReceived is never raised, unlike a listener of the TIBCO library.
        /// </summary>
        public Listener(Queue queue, Transport transport, string subject, object closure)
        {
            Subject = subject;
        }
    }
}
