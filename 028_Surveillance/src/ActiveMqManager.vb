' Holds one Apache NMS session together with its producer, reply destination and consumer, and
' tags each instance with a number from a counter shared by all instances.
Imports Apache.NMS

Public Class ActiveMqManager

    ''' <summary>
    ''' Incremented atomically in New, so concurrent constructions each get a distinct id; the first
    ''' instance gets 1.
    ''' </summary>
    Public Shared ActiveMqManagerId As Integer = 0
    Public ActiveMQusedID As Integer

    Private AmqSession As ISession
    Private AmqMessageProducer As IMessageProducer = Nothing
    Public AmqReplyDestination As IDestination
    Public AmqConsumer As IMessageConsumer
    Private m_sessionUsed As Boolean


    Public Sub New()

        ActiveMQusedID = System.Threading.Interlocked.Increment(ActiveMqManagerId)

    End Sub

    Public Property SetGetAmqSession As ISession
        Get
            Return AmqSession


        End Get
        Set(ByVal value As ISession)
            AmqSession = value

        End Set
    End Property

    Public Property SetGetAmqMessageProducer As IMessageProducer
        Get
            Return AmqMessageProducer

        End Get
        Set(ByVal value As IMessageProducer)
            AmqMessageProducer = value
        End Set
    End Property

    Public Property SessionUsed As Boolean
        Get
            Return m_sessionUsed
        End Get
        Set(value As Boolean)
            m_sessionUsed = value
        End Set
    End Property

    ''' <summary>
    ''' Closes the consumer, then the session; members still Nothing are skipped, and the producer
    ''' is not closed here.
    ''' </summary>
    Public Sub CloseAll()
        If AmqConsumer IsNot Nothing Then
            AmqConsumer.Close()

        End If
        If AmqSession IsNot Nothing Then
            AmqSession.Close()

        End If

    End Sub
End Class
