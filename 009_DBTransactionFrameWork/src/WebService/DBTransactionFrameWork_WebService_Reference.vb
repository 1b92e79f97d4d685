Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebService
    
    ''' <summary>
    ''' Handler signature for the completed event. Through e, the handler gets the outcome, the
    ''' cancel flag and the caller's user state.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetDSCompletedEventHandler(ByVal sender As Object, ByVal e As GetDSCompletedEventArgs)
    
    ''' <summary>
    ''' Handlers of this type receive an args object whose Result is read back as a Long, so they
    ''' follow the same check-Error-then-read order as the DataSet handler above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetSingleLongCompletedEventHandler(ByVal sender As Object, ByVal e As GetSingleLongCompletedEventArgs)
    
    ''' <summary>
    ''' Handlers of this type get a Result typed as String, which may come back as Nothing. They
    ''' need to test for that as well as for Error.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetSingleStringCompletedEventHandler(ByVal sender As Object, ByVal e As GetSingleStringCompletedEventArgs)
    
    ''' <summary>
    ''' The args object passed to this handler casts its Result to InitialReportData only when the
    ''' property is read, not when the event is raised.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetMainReportDSCompletedEventHandler(ByVal sender As Object, ByVal e As GetMainReportDSCompletedEventArgs)
    
    ''' <summary>
    ''' The cache variant delivers a DataSet through its own args class, with the same Result rules
    ''' as the GetDS event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetReportDSFromCacheCompletedEventHandler(ByVal sender As Object, ByVal e As GetReportDSFromCacheCompletedEventArgs)
    
    ''' <summary>
    ''' Handlers of this type receive an args object whose Result is cast to SearchData on each
    ''' read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetSearchDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetSearchDataCompletedEventArgs)
    
    ''' <summary>
    ''' These three handler types share the sender-plus-args shape of the ones above. Each is tied
    ''' to its own args class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub ExecuteSQLCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteSQLCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub ExecuteDBCommandCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteDBCommandCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub ExecuteDBTransactionCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteDBTransactionCompletedEventArgs)
    
    ''' <summary>
    ''' The base class carries Error, Cancelled and the UserState passed to the async call. This
    ''' class adds only the typed Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array reference passed to the constructor, not a copy, so later changes to
        ''' that array by its owner show through Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly creates these. The results array holds the call's
        ''' return values, and the single return value is at index 0.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The exception and cancelled values stored by the base are what
            ' RaiseExceptionIfNecessary inspects later. A non-Nothing exception makes Result
            ' unreadable even when the array holds a value.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Reading Result rethrows the call's failure, or throws if the call was cancelled.
                ' A handler must check Error and Cancelled before it touches Result.
                Me.RaiseExceptionIfNecessary
                ' Slot 0 is cast with no type check. A Nothing there comes back as Nothing, and
                ' any other type raises InvalidCastException. On a successful call the array must
                ' be non-Nothing with at least one element, or this index throws.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same pattern as the DataSet args, but slot 0 is converted to a Long. Under Option Strict Off
    ''' the conversion follows VB rules rather than a strict unbox.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSingleLongCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Stores the array as given. Nothing is validated here, so a short or Nothing array only
        ''' fails when Result is read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Long
            Get
                ' The error check runs before slot 0 is touched, so on failure or cancellation the
                ' array is never indexed and may be Nothing. A boxed Integer 5 in slot 0 then
                ' converts to 5L, and a numeric String such as "12" converts to 12.
                Me.RaiseExceptionIfNecessary
                ' A Nothing in slot 0 converts to 0 here rather than throwing, so a genuine zero
                ' cannot be told apart from no value.
                Return CType(Me.results(0),Long)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSingleStringCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Keeps the array reference as given. The conversion to String is deferred until Result is
        ''' read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' After this check, a value in slot 0 that is not a String is converted by VB
                ' rules. For example, a boxed 42 reads back as "42".
                Me.RaiseExceptionIfNecessary
                ' A Nothing in slot 0 comes back as Nothing, not as an empty string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMainReportDSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is cast to InitialReportData on every read, and no cached typed copy is kept
        ''' between reads.
        ''' </summary>
        Public ReadOnly Property Result() As InitialReportData
            Get
                Me.RaiseExceptionIfNecessary
                ' The deserialized object must be an InitialReportData. Any other type raises
                ' InvalidCastException here, after the error check has passed.
                Return CType(Me.results(0),InitialReportData)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as the GetDS args: slot 0 is cast to DataSet after the error check. A Nothing
    ''' value reads back as Nothing rather than as an empty DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetReportDSFromCacheCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Reading Result on a failed or cancelled call throws here. The cast of slot 0
                ' below is then never reached.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Args for the search completion. The Result rules match those of the other classes in this
    ''' namespace: check first, then cast slot 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSearchDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SearchData
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing in slot 0 comes back as Nothing. An object of another type raises
                ' InvalidCastException after the error check has already passed.
                Return CType(Me.results(0),SearchData)
            End Get
        End Property
    End Class
End Namespace
