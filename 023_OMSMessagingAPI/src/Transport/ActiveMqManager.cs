/*
 * Holds one Apache.NMS session together with its producer, reply destination, temporary queue,
 * temporary topic and consumer so they can be kept and reused as a unit. A static counter gives
 * each instance a numeric ID. Close shuts the consumer, then the session, then deletes the
 * temporary queue. Each step sits in its own try block, so a failure is logged and the next step
 * still runs.
 */
using System;
using System.Threading;

using OMSMessagingAPI.Util;

using Apache.NMS;

namespace OMSMessagingAPI.Transport
{
  /// <summary>
  /// Summary description for ActiveMQManager.
  /// </summary>
  public class ActiveMqManager
  {
    private ISession AmqSession;
    /// <summary>
    /// The producer is only stored and returned here. Close does not touch it.
    /// </summary>
    private IMessageProducer AmqMessageProducer;
    public IDestination AmqReplyDestination;
    public ITemporaryQueue AmqTemporaryQueue;
    public ITemporaryTopic AmqTemporaryTopic;
    public IMessageConsumer AmqConsumer;
    /// <summary>
    /// This flag is only read and written through SessionUsed, and Close does not reset it.
    /// </summary>
    private bool sessionUsed = false;

    /// <summary>
    /// The counter is static and shared by all instances. It starts at 0, so the first instance
    /// gets ID 1 and the second gets ID 2.
    /// </summary>
    public static int ActiveMqManagerId = 0;
    public int ActiveMQusedID;

    public ActiveMqManager()
    {
      // Interlocked.Increment makes the increment itself atomic across threads. The value is then
      // read from the shared field on the next line.
      Interlocked.Increment(ref ActiveMqManagerId);
      ActiveMQusedID = ActiveMqManagerId;
    }
    
    public ISession SetGetAmqSession
    {
      set 
      {
        this.AmqSession = value;
      }
      get 
      {
        return AmqSession;
      }
    }

    public IMessageProducer SetGetAmqMessageProducer
    {
      set 
      {
        this.AmqMessageProducer = value;
      }
      get 
      {
        return AmqMessageProducer;
      }
    }

    public bool SessionUsed
    {
      get
      {
        return sessionUsed;
      }
      set 
      {
        this.sessionUsed = value;
      }
    }

    /// <summary>
    ///  Close the Consumer/Session/TemporaryQueue
    /// </summary>
    public void Close()
    {
      // The consumer is closed before the session that created it. The field is set to null
      // whether or not Close throws, so a second call to Close skips it.
      if(AmqConsumer != null)
      {
        try
        {
          AmqConsumer.Close();
          AmqConsumer = null;
        }
        catch (Exception ex)
        {
          AmqConsumer = null;
          Logger.WriteLog("Error in closing AmqConsumer:" + ex.Message);
        }
      }

      // The session is nulled on both success and failure, so the property getter returns null
      // after Close.
      if(AmqSession != null)
      {
        try
        {
          AmqSession.Close();
          AmqSession = null;
        }
        catch (Exception ex)
        {
          AmqSession = null;
          Logger.WriteLog("Error in closing AmqSession:" + ex.Message);
        }
      }

      // The temporary queue is deleted last, after the session is closed. A failure here is logged
      // with the queue's name and does not propagate to the caller.
      if(AmqTemporaryQueue != null)
      {
        try
        {
          AmqTemporaryQueue.Delete();
          AmqTemporaryQueue = null;
        }
        catch (Exception ex)
        {
          AmqTemporaryQueue = null;
          Logger.WriteLog("Error in closing AmqTemporaryQueue:" + ex.Message);
        }
      }
    }
	}
}
