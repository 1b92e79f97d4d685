' A SOAP client proxy for a bulk SMS push service, plus the reply type it returns. The constructor
' takes the endpoint from application settings. SendSMS posts nine arguments and casts the first
' result to SendStatus. The asynchronous path shares one cached callback that raises
' SendSMSCompleted. Url and UseDefaultCredentials shadow the base properties so the client can
' tell credentials it switched on by itself from ones the caller chose.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SmsService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BulkPushSoap", [Namespace]:="https://web.nawras.com.om/")>  _
    Public Class BulkPush
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Private SendSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while the constructor's automatic choice of default credentials for a local
        ''' endpoint is in force; the Url setter may undo that choice only while this stays false.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.Surveillance_om_com_nawras_sms_BulkPush
            ' A localhost endpoint gets default credentials without the caller asking, so the flag
            ' stays false and a later move to a remote Url can switch them off again.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even of the current value, counts as an explicit choice, and
                ' after it the Url setter never touches credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event SendSMSCompleted As SendSMSCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://web.nawras.com.om/SendSMS", RequestNamespace:="https://web.nawras.com.om/", ResponseNamespace:="https://web.nawras.com.om/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendSMS(ByVal UserName As String, ByVal Password As String, ByVal Message As String, ByVal Priority As Long, ByVal Schdate As String, ByVal Sender As String, ByVal AppID As String, ByVal SourceRef As String, ByVal MSISDNs As String) As SendStatus
            ' Invoke serializes the array positionally, so its order must match the parameter
            ' list; element zero of the reply is the deserialized return value.
            Dim results() As Object = Me.Invoke("SendSMS", New Object() {UserName, Password, Message, Priority, Schdate, Sender, AppID, SourceRef, MSISDNs})
            Return CType(results(0),SendStatus)
        End Function
        
        Public Overloads Sub SendSMSAsync(ByVal UserName As String, ByVal Password As String, ByVal Message As String, ByVal Priority As Long, ByVal Schdate As String, ByVal Sender As String, ByVal AppID As String, ByVal SourceRef As String, ByVal MSISDNs As String)
            Me.SendSMSAsync(UserName, Password, Message, Priority, Schdate, Sender, AppID, SourceRef, MSISDNs, Nothing)
        End Sub
        
        Public Overloads Sub SendSMSAsync(ByVal UserName As String, ByVal Password As String, ByVal Message As String, ByVal Priority As Long, ByVal Schdate As String, ByVal Sender As String, ByVal AppID As String, ByVal SourceRef As String, ByVal MSISDNs As String, ByVal userState As Object)
            ' The delegate is created on first use and reused by every later asynchronous call.
            If (Me.SendSMSOperationCompleted Is Nothing) Then
                Me.SendSMSOperationCompleted = AddressOf Me.OnSendSMSOperationCompleted
            End If
            Me.InvokeAsync("SendSMS", New Object() {UserName, Password, Message, Priority, Schdate, Sender, AppID, SourceRef, MSISDNs}, Me.SendSMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendSMSOperationCompleted(ByVal arg As Object)
            ' SendSMSCompletedEvent is the backing field Visual Basic makes for the event; when no
            ' handler is attached, no event arguments are built and the result is discarded.
            If (Not (Me.SendSMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed through unchanged, so
                ' handlers must check Error and Cancelled before reading the result.
                RaiseEvent SendSMSCompleted(Me, New SendSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels a pending asynchronous call that was started with the same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing or empty URL counts as not local and is never parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The constructor throws UriFormatException for a relative or malformed URL, so a bad
            ' setting fails here rather than at the first call.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://web.nawras.com.om/")>  _
    Public Class SendStatus
        
        ''' <summary>
        ''' The XML serializer fills these fields through the public properties below, whose names
        ''' set the element names in the reply.
        ''' </summary>
        Private proccessedField As Long
        
        Private statusCodeField As String
        
        Private batchRefCodeField As String
        
        Private statusDescField As String
        
        Public Property Proccessed() As Long
            Get
                Return Me.proccessedField
            End Get
            Set
                Me.proccessedField = value
            End Set
        End Property
        
        Public Property StatusCode() As String
            Get
                Return Me.statusCodeField
            End Get
            Set
                Me.statusCodeField = value
            End Set
        End Property
        
        Public Property BatchRefCode() As String
            Get
                Return Me.batchRefCodeField
            End Get
            Set
                Me.batchRefCodeField = value
            End Set
        End Property
        
        Public Property StatusDesc() As String
            Get
                Return Me.statusDescField
            End Get
            Set
                Me.statusDescField = value
            End Set
        End Property
    End Class
    
End Namespace
