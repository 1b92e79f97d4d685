Namespace SmsService

    ''' <summary>Handler of BulkPush.SendSMSCompleted (the proxy's asynchronous send).</summary>
    Public Delegate Sub SendSMSCompletedEventHandler(ByVal sender As Object, ByVal e As SendSMSCompletedEventArgs)

    ''' <summary>Result of an asynchronous SendSMS: the SendStatus the service answered.</summary>
    Public Class SendSMSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the web method's return values in order; only the first one is read.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As SendStatus
            Get
                ' Throws the call's stored error, or throws if the call was cancelled. Result is
                ' therefore readable only after a successful send.
                Me.RaiseExceptionIfNecessary()
                ' The first return value is cast to SendStatus.
                Return CType(Me.results(0), SendStatus)
            End Get
        End Property
    End Class
End Namespace
