' Acts as a SOAP client proxy for a remote service with two database operations: running a SQL
' statement, and opening a SQL query as a DataSet. Each operation has a blocking form, which calls
' Invoke and unpacks the reply array, and async forms, which call InvokeAsync with a lazily
' created callback delegate. That callback wraps the outcome in a completed-event-args class and
' raises the matching event. The shadowed Url and UseDefaultCredentials properties share a flag.
' Default credentials that were switched on automatically for a localhost endpoint on a high port
' are switched off again when the URL moves elsewhere, unless the caller set them.
Namespace CommonDBWeb
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://www.norvavex-software.com/")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback handed to InvokeAsync; it stays Nothing until the first ExecuteWebSQLAsync call
        ''' creates it, and the same delegate is reused for every later call.
        ''' </summary>
        Private ExecuteWebSQLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private OpenWebSQLDataSetOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only after the constructor turned default credentials on by itself for a local
        ''' URL; any write to UseDefaultCredentials sets it True, and the Url setter reads it to
        ''' decide whether it may undo that automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings and is assigned through the shadowed
            ' Url, so its setter logic runs here too.
            Me.Url = My.MySettings.Default.CommonDBLayer_localhost_Service
            ' For example, a settings URL with host localhost and port 8080 passes the check, so
            ' default credentials are turned on and the flag is left False to mark the choice as
            ' automatic. Any other URL marks the credentials as explicitly chosen, so later Url
            ' changes leave them alone.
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
                ' Default credentials are cleared only when all three hold: the old URL is local,
                ' the credentials were set automatically, and the new URL is not local. The test
                ' reads the old URL, so it must run before the assignment below. MyBase is written
                ' directly so the flag stays False; going through the shadowed property would mark
                ' the choice as explicit.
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
                ' Any write, even of the current value, marks the setting as explicit, after which
                ' the Url setter never changes it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event ExecuteWebSQLCompleted As ExecuteWebSQLCompletedEventHandler
        
        Public Event OpenWebSQLDataSetCompleted As OpenWebSQLDataSetCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.norvavex-software.com/ExecuteWebSQL", RequestNamespace:="http://www.norvavex-software.com/", ResponseNamespace:="http://www.norvavex-software.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteWebSQL(ByVal v_strSQL As String, ByVal v_strMSAccessDBName As String, ByVal v_strMSAccessSystemDB As String, ByVal v_strMSAccessUserID As String, ByVal v_strMSAccessPassword As String, ByVal v_strMSDBPassword As String, ByVal v_strOLEDBConnect As String, ByVal v_strOLEDBUserID As String, ByVal v_strOLEDBPassword As String) As Boolean
            ' Invoke sends the arguments positionally under the operation named in the attribute;
            ' results(0) is the service's Boolean return value. A SOAP fault or transport error
            ' surfaces as an exception from Invoke rather than as False.
            Dim results() As Object = Me.Invoke("ExecuteWebSQL", New Object() {v_strSQL, v_strMSAccessDBName, v_strMSAccessSystemDB, v_strMSAccessUserID, v_strMSAccessPassword, v_strMSDBPassword, v_strOLEDBConnect, v_strOLEDBUserID, v_strOLEDBPassword})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ExecuteWebSQLAsync(ByVal v_strSQL As String, ByVal v_strMSAccessDBName As String, ByVal v_strMSAccessSystemDB As String, ByVal v_strMSAccessUserID As String, ByVal v_strMSAccessPassword As String, ByVal v_strMSDBPassword As String, ByVal v_strOLEDBConnect As String, ByVal v_strOLEDBUserID As String, ByVal v_strOLEDBPassword As String)
            ' Forwards with Nothing as the user state, so handlers of the completed event receive
            ' no caller token.
            Me.ExecuteWebSQLAsync(v_strSQL, v_strMSAccessDBName, v_strMSAccessSystemDB, v_strMSAccessUserID, v_strMSAccessPassword, v_strMSDBPassword, v_strOLEDBConnect, v_strOLEDBUserID, v_strOLEDBPassword, Nothing)
        End Sub
        
        Public Overloads Sub ExecuteWebSQLAsync(ByVal v_strSQL As String, ByVal v_strMSAccessDBName As String, ByVal v_strMSAccessSystemDB As String, ByVal v_strMSAccessUserID As String, ByVal v_strMSAccessPassword As String, ByVal v_strMSDBPassword As String, ByVal v_strOLEDBConnect As String, ByVal v_strOLEDBUserID As String, ByVal v_strOLEDBPassword As String, ByVal userState As Object)
            ' The delegate is built once and cached in the field, so repeated async calls reuse
            ' it.
            If (Me.ExecuteWebSQLOperationCompleted Is Nothing) Then
                Me.ExecuteWebSQLOperationCompleted = AddressOf Me.OnExecuteWebSQLOperationCompleted
            End If
            ' Returns without waiting; when the call ends, the base class calls the callback with
            ' an InvokeCompletedEventArgs carrying results, error, cancel state and userState.
            Me.InvokeAsync("ExecuteWebSQL", New Object() {v_strSQL, v_strMSAccessDBName, v_strMSAccessSystemDB, v_strMSAccessUserID, v_strMSAccessPassword, v_strMSDBPassword, v_strOLEDBConnect, v_strOLEDBUserID, v_strOLEDBPassword}, Me.ExecuteWebSQLOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteWebSQLOperationCompleted(ByVal arg As Object)
            ' ExecuteWebSQLCompletedEvent is the hidden backing field VB creates for the event.
            ' When nothing is subscribed no args are built, and the result, including any error,
            ' is dropped.
            If (Not (Me.ExecuteWebSQLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteWebSQLCompleted(Me, New ExecuteWebSQLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.norvavex-software.com/OpenWebSQLDataSet", RequestNamespace:="http://www.norvavex-software.com/", ResponseNamespace:="http://www.norvavex-software.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OpenWebSQLDataSet(ByVal v_strSQL As String, ByRef r_objDataSet As System.Data.DataSet, ByVal v_strDataSetName As String, ByVal v_strMSAccessDBName As String, ByVal v_strMSAccessSystemDB As String, ByVal v_strMSAccessUserID As String, ByVal v_strMSAccessPassword As String, ByVal v_strMSDBPassword As String, ByVal v_strOLEDBConnect As String, ByVal v_strOLEDBUserID As String, ByVal v_strOLEDBPassword As String) As Boolean
            ' r_objDataSet is also sent to the service as input. The reply holds the Boolean
            ' return at index 0 and the DataSet at index 1, which replaces the caller's reference.
            Dim results() As Object = Me.Invoke("OpenWebSQLDataSet", New Object() {v_strSQL, r_objDataSet, v_strDataSetName, v_strMSAccessDBName, v_strMSAccessSystemDB, v_strMSAccessUserID, v_strMSAccessPassword, v_strMSDBPassword, v_strOLEDBConnect, v_strOLEDBUserID, v_strOLEDBPassword})
            r_objDataSet = CType(results(1),System.Data.DataSet)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Unlike the blocking form, the DataSet is passed by value; the DataSet the service sends
        ''' back reaches the caller only through the event args' r_objDataSet property.
        ''' </summary>
        Public Overloads Sub OpenWebSQLDataSetAsync(ByVal v_strSQL As String, ByVal r_objDataSet As System.Data.DataSet, ByVal v_strDataSetName As String, ByVal v_strMSAccessDBName As String, ByVal v_strMSAccessSystemDB As String, ByVal v_strMSAccessUserID As String, ByVal v_strMSAccessPassword As String, ByVal v_strMSDBPassword As String, ByVal v_strOLEDBConnect As String, ByVal v_strOLEDBUserID As String, ByVal v_strOLEDBPassword As String)
            Me.OpenWebSQLDataSetAsync(v_strSQL, r_objDataSet, v_strDataSetName, v_strMSAccessDBName, v_strMSAccessSystemDB, v_strMSAccessUserID, v_strMSAccessPassword, v_strMSDBPassword, v_strOLEDBConnect, v_strOLEDBUserID, v_strOLEDBPassword, Nothing)
        End Sub
        
        Public Overloads Sub OpenWebSQLDataSetAsync(ByVal v_strSQL As String, ByVal r_objDataSet As System.Data.DataSet, ByVal v_strDataSetName As String, ByVal v_strMSAccessDBName As String, ByVal v_strMSAccessSystemDB As String, ByVal v_strMSAccessUserID As String, ByVal v_strMSAccessPassword As String, ByVal v_strMSDBPassword As String, ByVal v_strOLEDBConnect As String, ByVal v_strOLEDBUserID As String, ByVal v_strOLEDBPassword As String, ByVal userState As Object)
            If (Me.OpenWebSQLDataSetOperationCompleted Is Nothing) Then
                Me.OpenWebSQLDataSetOperationCompleted = AddressOf Me.OnOpenWebSQLDataSetOperationCompleted
            End If
            Me.InvokeAsync("OpenWebSQLDataSet", New Object() {v_strSQL, r_objDataSet, v_strDataSetName, v_strMSAccessDBName, v_strMSAccessSystemDB, v_strMSAccessUserID, v_strMSAccessPassword, v_strMSDBPassword, v_strOLEDBConnect, v_strOLEDBUserID, v_strOLEDBPassword}, Me.OpenWebSQLDataSetOperationCompleted, userState)
        End Sub
        
        Private Sub OnOpenWebSQLDataSetOperationCompleted(ByVal arg As Object)
            ' Same pattern as the ExecuteWebSQL callback: nothing is raised when no handler is
            ' attached.
            If (Not (Me.OpenWebSQLDataSetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent OpenWebSQLDataSetCompleted(Me, New OpenWebSQLDataSetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' userState must be the same object that was passed to the async call to be cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or an empty URL counts as not local. Any other text must parse as an
            ' absolute URI; otherwise the System.Uri constructor throws, and so do the constructor
            ' and the Url setter that call this.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Local means host localhost in any letter case and a port of 1024 or above. A
            ' localhost URL on port 80 is not treated as local, and neither is a numeric loopback
            ' address.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Carries the outcome of an asynchronous ExecuteWebSQL call; results is the raw reply array
    ''' that the base class passes to the callback.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExecuteWebSQLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' RaiseExceptionIfNecessary throws TargetInvocationException wrapping Error if the
                ' call failed, and InvalidOperationException if it was cancelled. Result is
                ' therefore readable only after a successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Like ExecuteWebSQLCompletedEventArgs, but it exposes both reply slots: index 0 is the
    ''' Boolean return and index 1 is the DataSet sent back for the by-reference argument.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OpenWebSQLDataSetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property r_objDataSet() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Guarded the same way as Result, so the DataSet cannot be read from a failed or
                ' cancelled call.
                Return CType(Me.results(1),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handlers of ExecuteWebSQLCompleted must match this signature; sender is the Service proxy
    ''' that raised the event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ExecuteWebSQLCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteWebSQLCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub OpenWebSQLDataSetCompletedEventHandler(ByVal sender As Object, ByVal e As OpenWebSQLDataSetCompletedEventArgs)
    
End Namespace
