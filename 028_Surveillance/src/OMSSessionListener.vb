Imports Apache.NMS
Imports OMSMessagingAPI
Imports OMSMessagingAPI.Messages

''' <summary>
''' The program's listener on its OMS session (023: registerListener, then subscribeToService, where
''' MainWindow starts the session). The OMS's buying power push (MessageType BPUPD: UserCode,
''' ProductType, TotalBP) goes to Transactions -> Live Updation through EventHandler.SetBPUpdation,
''' on the main window's thread. The session's other pushes have no screen in this program.
''' </summary>
Public Class OMSSessionListener
    Implements OMSMessageListener
    Private ReadOnly Main As MainWindow

    Public Sub New(ByVal Main As MainWindow)
        Me.Main = Main
    End Sub

    Public Sub BPUpdation(ByVal message As IMessage) Implements OMSMessageListener.BPUpdation
        Dim userName As String = message.Properties.GetString("UserCode")
        Dim prodType As String = message.Properties.GetString("ProductType")
        Dim TotalBP As Double = message.Properties.GetDouble("TotalBP")
        If Main.IsDisposed OrElse Not Main.IsHandleCreated Then Exit Sub   ' the broker's thread may still report after the window has closed
        Main.BeginInvoke(New MethodInvoker(Sub() Main.objEventHandler.SetBPUpdation(TotalBP, prodType, userName)))
    End Sub

    Public Sub OnMessageReceived(ByVal omsMessage As OMSDTO) Implements OMSMessageListener.OnMessageReceived
    End Sub

    Public Sub OnCRMessageReceived(ByVal crMap As Hashtable) Implements OMSMessageListener.OnCRMessageReceived
    End Sub

    Public Sub OnRmsMessageReceived(ByVal rmsMessage As OMSDTO) Implements OMSMessageListener.OnRmsMessageReceived
    End Sub

    Public Sub OnStatusReceived(ByVal Status As Boolean) Implements OMSMessageListener.OnStatusReceived
    End Sub

    Public Sub OnUpdatedActiveConnection(ByVal id As Integer) Implements OMSMessageListener.OnUpdatedActiveConnection
    End Sub

    Public Sub RMSUPDATION(ByVal message As IMessage) Implements OMSMessageListener.RMSUPDATION
    End Sub

    Public Sub MarginViolationUPDATION(ByVal message As IMessage) Implements OMSMessageListener.MarginViolationUPDATION
    End Sub

    Public Sub RMSStatusUpdation(ByVal message As IMessage) Implements OMSMessageListener.RMSStatusUpdation
    End Sub
End Class
