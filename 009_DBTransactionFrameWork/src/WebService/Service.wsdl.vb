' Client-side SOAP proxy for a remote database service: each remote operation is a blocking call
' that returns the decoded first result, plus a callback-based pair that reports completion
' through a typed event. Every call sends the credentials header held in WebserviceHeaderValue and
' takes back whatever header the response carries. The endpoint comes from application settings at
' construction, and the Url and UseDefaultCredentials overrides share a flag so that default
' credentials follow the endpoint. The remaining types are the credential header itself and the
' event-argument wrappers that unpack a finished callback's result.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService
    
    ''' <summary>
    ''' The XmlInclude of the DBCmdParam array lets the serializer recognise that array type
    ''' wherever a parameter is typed more loosely than its runtime value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DBCmdParam()))>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for the SOAP header; each operation's SoapHeader attribute names the
        ''' property WebserviceHeaderValue by string, so renaming that property silently stops the
        ''' header from being sent.
        ''' </summary>
        Private webserviceHeaderValueField As WebserviceHeader
        
        ''' <summary>
        ''' Each of these nine delegates is created on the first callback-style call of its
        ''' operation and reused by every later call, so one delegate instance serves all pending
        ''' requests of that operation.
        ''' </summary>
        Private ExecuteDBCommandOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteDBTransactionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteSQLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSingleLongOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSingleStringOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMainReportDSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetReportDSFromCacheOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSearchDataOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether a caller chose UseDefaultCredentials; while it is False the Url setter
        ''' may switch default credentials off when the endpoint moves away from localhost.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The flag above starts False, and the order of the steps below depends on that.
            MyBase.New
            ' Assigning through Me.Url runs the overriding setter below; at this point MyBase.Url
            ' has not yet been given a value by this class, so the localhost check on the old URL
            ' returns False and the setter only stores the value.
            Me.Url = My.MySettings.Default.dbtfw_WebService_Service
            ' A local endpoint is a localhost URL on port 1024 or higher, as decided by
            ' IsLocalFileSystemWebService.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Going through the overriding property also sets the explicit flag to True as a
                ' side effect, which the next line has to undo.
                Me.UseDefaultCredentials = true
                ' Resetting to False marks the True above as automatic rather than chosen, so a
                ' later move to a remote URL can still turn default credentials off. Swapping
                ' these two lines would leave the flag True and disable that behaviour.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the credential setting is treated as fixed, so later Url
                ' changes never alter it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The same object is sent with every operation and, because the header direction is InOut,
        ''' may be replaced with the server's response header after a call.
        ''' </summary>
        Public Property WebserviceHeaderValue() As WebserviceHeader
            Get
                Return Me.webserviceHeaderValueField
            End Get
            Set
                Me.webserviceHeaderValueField = value
            End Set
        End Property
        
        Public Overloads Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are dropped only when all three hold: the old URL is local,
                ' nobody set the option explicitly, and the new URL is not local. For example,
                ' moving from localhost on port 8080 to a host named server turns them off, while
                ' moving from one local port to another leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly so the explicit flag stays False;
                    ' using Me.UseDefaultCredentials here would mark the automatic change as a
                    ' caller's choice.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property, True or False, pins the credential choice so later
        ''' Url changes leave it alone.
        ''' </summary>
        Public Overloads Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event ExecuteDBCommandCompleted As ExecuteDBCommandCompletedEventHandler
        
        '''<remarks/>
        Public Event ExecuteDBTransactionCompleted As ExecuteDBTransactionCompletedEventHandler
        
        '''<remarks/>
        Public Event ExecuteSQLCompleted As ExecuteSQLCompletedEventHandler
        
        '''<remarks/>
        Public Event GetDSCompleted As GetDSCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSingleLongCompleted As GetSingleLongCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSingleStringCompleted As GetSingleStringCompletedEventHandler
        
        '''<remarks/>
        Public Event GetMainReportDSCompleted As GetMainReportDSCompletedEventHandler
        
        '''<remarks/>
        Public Event GetReportDSFromCacheCompleted As GetReportDSFromCacheCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSearchDataCompleted As GetSearchDataCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("WebserviceHeaderValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteDBCommand", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteDBCommand(ByVal DBCommand As DBCommand) As String
            ' Invoke serializes the argument array under the operation name, sends it with the
            ' header, and returns the decoded response parts. Only index 0, the return value, is
            ' used. A fault from the server surfaces as an exception here instead of a result.
            Dim results() As Object = Me.Invoke("ExecuteDBCommand", New Object() {DBCommand})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExecuteDBCommandAsync(ByVal DBCommand As DBCommand)
            ' The overloads without state pass Nothing, so such calls cannot be told apart by
            ' CancelAsync.
            Me.ExecuteDBCommandAsync(DBCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExecuteDBCommandAsync(ByVal DBCommand As DBCommand, ByVal userState As Object)
            ' The delegate is created lazily and stored, so repeated callback-style calls do not
            ' allocate a new one each time.
            If (Me.ExecuteDBCommandOperationCompleted Is Nothing) Then
                Me.ExecuteDBCommandOperationCompleted = AddressOf Me.OnExecuteDBCommandOperationCompleted
            End If
            ' InvokeAsync returns at once. When the exchange finishes, the stored delegate is
            ' called with an InvokeCompletedEventArgs carrying results, error, cancellation and
            ' the same userState, which OnExecuteDBCommandOperationCompleted turns into the public
            ' event.
            Me.InvokeAsync("ExecuteDBCommand", New Object() {DBCommand}, Me.ExecuteDBCommandOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteDBCommandOperationCompleted(ByVal arg As Object)
            ' ExecuteDBCommandCompletedEvent is the hidden delegate field behind the event; when
            ' no handler is attached, the finished call's result and any error are simply
            ' discarded.
            If (Not (Me.ExecuteDBCommandCompletedEvent) Is Nothing) Then
                ' The callback receives its data as Object, so it must be cast back to the type
                ' InvokeAsync supplies before the parts can be copied into the typed event
                ' arguments.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw results array is passed on unchanged; the typed Result property extracts
                ' index 0 only when a handler reads it.
                RaiseEvent ExecuteDBCommandCompleted(Me, New ExecuteDBCommandCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteDBTransaction", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("WebserviceHeaderValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ExecuteDBTransaction(ByVal DBTransactInfo As DBTransactInfo) As DBKeyResult
            ' Same flow as ExecuteDBCommand, but the first response part is cast to DBKeyResult; a
            ' missing part gives Nothing.
            Dim results() As Object = Me.Invoke("ExecuteDBTransaction", New Object() {DBTransactInfo})
            Return CType(results(0),DBKeyResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExecuteDBTransactionAsync(ByVal DBTransactInfo As DBTransactInfo)
            Me.ExecuteDBTransactionAsync(DBTransactInfo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExecuteDBTransactionAsync(ByVal DBTransactInfo As DBTransactInfo, ByVal userState As Object)
            If (Me.ExecuteDBTransactionOperationCompleted Is Nothing) Then
                Me.ExecuteDBTransactionOperationCompleted = AddressOf Me.OnExecuteDBTransactionOperationCompleted
            End If
            ' Shares its delegate field with every other callback-style ExecuteDBTransaction call,
            ' and reports through ExecuteDBTransactionCompleted.
            Me.InvokeAsync("ExecuteDBTransaction", New Object() {DBTransactInfo}, Me.ExecuteDBTransactionOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteDBTransactionOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteDBTransactionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteDBTransactionCompleted(Me, New ExecuteDBTransactionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteSQL", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("WebserviceHeaderValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ExecuteSQL(ByVal DBCommand As String) As String
            ' Unlike ExecuteDBCommand, the argument here is a plain string sent as-is under the
            ' DBCommand parameter name, and the reply is returned as a string.
            Dim results() As Object = Me.Invoke("ExecuteSQL", New Object() {DBCommand})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExecuteSQLAsync(ByVal DBCommand As String)
            Me.ExecuteSQLAsync(DBCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExecuteSQLAsync(ByVal DBCommand As String, ByVal userState As Object)
            If (Me.ExecuteSQLOperationCompleted Is Nothing) Then
                Me.ExecuteSQLOperationCompleted = AddressOf Me.OnExecuteSQLOperationCompleted
            End If
            Me.InvokeAsync("ExecuteSQL", New Object() {DBCommand}, Me.ExecuteSQLOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteSQLOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteSQLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteSQLCompleted(Me, New ExecuteSQLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("WebserviceHeaderValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDS(ByVal DBCommand As DBCommand) As System.Data.DataSet
            ' The response part is decoded into a DataSet, so the returned tables and schema come
            ' from the serialized data, not from any local schema.
            Dim results() As Object = Me.Invoke("GetDS", New Object() {DBCommand})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDSAsync(ByVal DBCommand As DBCommand)
            Me.GetDSAsync(DBCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDSAsync(ByVal DBCommand As DBCommand, ByVal userState As Object)
            If (Me.GetDSOperationCompleted Is Nothing) Then
                Me.GetDSOperationCompleted = AddressOf Me.OnGetDSOperationCompleted
            End If
            Me.InvokeAsync("GetDS", New Object() {DBCommand}, Me.GetDSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDSOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDSCompleted(Me, New GetDSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSingleLong", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("WebserviceHeaderValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function GetSingleLong(ByVal DBCommand As DBCommand) As Long
            ' If the response has no value, converting Nothing to Long with CType yields 0, so an
            ' empty result looks the same as a real 0.
            Dim results() As Object = Me.Invoke("GetSingleLong", New Object() {DBCommand})
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSingleLongAsync(ByVal DBCommand As DBCommand)
            Me.GetSingleLongAsync(DBCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSingleLongAsync(ByVal DBCommand As DBCommand, ByVal userState As Object)
            If (Me.GetSingleLongOperationCompleted Is Nothing) Then
                Me.GetSingleLongOperationCompleted = AddressOf Me.OnGetSingleLongOperationCompleted
            End If
            Me.InvokeAsync("GetSingleLong", New Object() {DBCommand}, Me.GetSingleLongOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSingleLongOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSingleLongCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSingleLongCompleted(Me, New GetSingleLongCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("WebserviceHeaderValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSingleString", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSingleString(ByVal DBCommand As DBCommand) As String
            ' A missing response value stays Nothing here rather than becoming an empty string.
            Dim results() As Object = Me.Invoke("GetSingleString", New Object() {DBCommand})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSingleStringAsync(ByVal DBCommand As DBCommand)
            Me.GetSingleStringAsync(DBCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSingleStringAsync(ByVal DBCommand As DBCommand, ByVal userState As Object)
            If (Me.GetSingleStringOperationCompleted Is Nothing) Then
                Me.GetSingleStringOperationCompleted = AddressOf Me.OnGetSingleStringOperationCompleted
            End If
            Me.InvokeAsync("GetSingleString", New Object() {DBCommand}, Me.GetSingleStringOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSingleStringOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSingleStringCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSingleStringCompleted(Me, New GetSingleStringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("WebserviceHeaderValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMainReportDS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMainReportDS(ByVal DBCommand As DBCommand) As InitialReportData
            ' Same request shape as GetDS, but the first response part is decoded as
            ' InitialReportData instead of a DataSet.
            Dim results() As Object = Me.Invoke("GetMainReportDS", New Object() {DBCommand})
            Return CType(results(0),InitialReportData)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMainReportDSAsync(ByVal DBCommand As DBCommand)
            Me.GetMainReportDSAsync(DBCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMainReportDSAsync(ByVal DBCommand As DBCommand, ByVal userState As Object)
            If (Me.GetMainReportDSOperationCompleted Is Nothing) Then
                Me.GetMainReportDSOperationCompleted = AddressOf Me.OnGetMainReportDSOperationCompleted
            End If
            Me.InvokeAsync("GetMainReportDS", New Object() {DBCommand}, Me.GetMainReportDSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMainReportDSOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMainReportDSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMainReportDSCompleted(Me, New GetMainReportDSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("WebserviceHeaderValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetReportDSFromCache", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetReportDSFromCache(ByVal CacheId As System.Guid) As System.Data.DataSet
            ' The only operation keyed by a Guid instead of a DBCommand; the Guid is serialized as
            ' its standard string form.
            Dim results() As Object = Me.Invoke("GetReportDSFromCache", New Object() {CacheId})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetReportDSFromCacheAsync(ByVal CacheId As System.Guid)
            Me.GetReportDSFromCacheAsync(CacheId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetReportDSFromCacheAsync(ByVal CacheId As System.Guid, ByVal userState As Object)
            If (Me.GetReportDSFromCacheOperationCompleted Is Nothing) Then
                Me.GetReportDSFromCacheOperationCompleted = AddressOf Me.OnGetReportDSFromCacheOperationCompleted
            End If
            Me.InvokeAsync("GetReportDSFromCache", New Object() {CacheId}, Me.GetReportDSFromCacheOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetReportDSFromCacheOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetReportDSFromCacheCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetReportDSFromCacheCompleted(Me, New GetReportDSFromCacheCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSearchData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("WebserviceHeaderValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function GetSearchData(ByVal DbCommand As DBCommand) As SearchData
            ' The parameter is spelled DbCommand here, but the request element name comes from the
            ' attributes and method metadata, so the casing of the local name does not change the
            ' wire call.
            Dim results() As Object = Me.Invoke("GetSearchData", New Object() {DbCommand})
            Return CType(results(0),SearchData)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSearchDataAsync(ByVal DbCommand As DBCommand)
            Me.GetSearchDataAsync(DbCommand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSearchDataAsync(ByVal DbCommand As DBCommand, ByVal userState As Object)
            If (Me.GetSearchDataOperationCompleted Is Nothing) Then
                Me.GetSearchDataOperationCompleted = AddressOf Me.OnGetSearchDataOperationCompleted
            End If
            Me.InvokeAsync("GetSearchData", New Object() {DbCommand}, Me.GetSearchDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSearchDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSearchDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSearchDataCompleted(Me, New GetSearchDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' The base CancelAsync is protected; this shadowing member makes it public. It cancels
            ' the pending call started with the same userState object, which then completes with
            ' Cancelled set, and its Result property throws when read.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' An absent URL counts as not local. The comparison is by reference, so it is True
            ' only for the same String.Empty instance.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Constructing the Uri requires an absolute URL; a relative or malformed one throws
            ' here, and so would the Url setter, which calls this.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both conditions must hold, and the host comparison ignores case. For example,
            ' LOCALHOST on port 1055 gives True, while localhost with no port gives False because
            ' an http URL defaults to port 80, which is below 1024.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", IsNullable:=false)>  _
    Public Class WebserviceHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Username and Password are serialized as child elements of the header and sent with every
        ''' operation in plain form inside the SOAP envelope.
        ''' </summary>
        Private usernameField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' XmlAnyAttribute collects attributes on the header element that match no declared member,
        ''' so they survive deserialization of a response header and are written again on the next
        ''' request.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        '''<remarks/>
        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExecuteDBCommandCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the decoded response parts exactly as InvokeAsync delivered them; this is Nothing
        ''' when the call failed or was cancelled.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only the proxy's completion callback creates these; the error, cancelled flag
        ''' and userState go to the base class for the standard checks.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' This must run before the index below: on error it throws a
                ' TargetInvocationException wrapping the failure, and on cancellation an
                ' InvalidOperationException. Without it, a failed call would fail with a
                ' NullReferenceException on the empty results array.
                Me.RaiseExceptionIfNecessary
                ' Index 0 is the operation's return value; a missing value yields Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExecuteDBTransactionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the raw array without copying, so Result reads the same objects the proxy
            ' received.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DBKeyResult
            Get
                ' The same guard as the other result wrappers: a failed or cancelled transaction
                ' call throws here when Result is read, not when the event is raised.
                Me.RaiseExceptionIfNecessary
                ' The cast gives Nothing if the service returned no DBKeyResult.
                Return CType(Me.results(0),DBKeyResult)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExecuteSQLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is kept as-is; the string is only extracted when Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' A cancelled or failed ExecuteSQL call throws from this property, so handlers
                ' should test Error or Cancelled before reading Result if they want to avoid
                ' exceptions.
                Me.RaiseExceptionIfNecessary
                ' Returns the first response part as a string; an absent value stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
