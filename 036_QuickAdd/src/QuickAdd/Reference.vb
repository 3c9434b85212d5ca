' Calls a remote SOAP operation, AddToResults, which takes a user name, a password, an XML node
' and an integer, and returns an integer result along with an updated integer. The synchronous
' path goes through Invoke. The asynchronous path goes through InvokeAsync, whose completion
' callback raises AddToResultsCompleted with event args that unpack the same two-element results
' array. Url and UseDefaultCredentials are shadowed so that default Windows credentials are used
' for a localhost endpoint, unless the caller has chosen the credential setting itself.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace QuickAdd
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ResultsQuickAddSoap", [Namespace]:="http://tempuri.org/ElriVia/ResultsQuickAdd")>  _
    Public Class ResultsQuickAdd
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first asynchronous call and reused for every later one.
        ''' </summary>
        Private AddToResultsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' When False, the Url setter may still turn default credentials off. The constructor
        ''' leaves it False only for a local endpoint.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings. The assignment goes through the
            ' shadowed Url setter.
            Me.Url = My.MySettings.Default.QuickAdd_QuickAdd_ResultsQuickAdd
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
                ' Default credentials are turned off only when moving from a local endpoint to a
                ' non-local one, and only if nobody chose them explicitly. For example, with
                ' localhost:8080 from settings, setting a remote host's Url switches
                ' UseDefaultCredentials to False.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes to the base property, so the flag stays unset.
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
                ' Any explicit assignment fixes the choice, so later Url changes leave the
                ' credential setting alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event AddToResultsCompleted As AddToResultsCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ElriVia/ResultsQuickAdd/AddToResults", RequestNamespace:="http://tempuri.org/ElriVia/ResultsQuickAdd", ResponseNamespace:="http://tempuri.org/ElriVia/ResultsQuickAdd", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddToResults(ByVal UserName As String, ByVal UserPW As String, ByVal MsgXML As System.Xml.XmlNode, ByRef iType As Integer) As Integer
            ' In the response array, index 0 is the return value and index 1 is the value sent
            ' back for the ByRef iType.
            Dim results() As Object = Me.Invoke("AddToResults", New Object() {UserName, UserPW, MsgXML, iType})
            iType = CType(results(1),Integer)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AddToResultsAsync(ByVal UserName As String, ByVal UserPW As String, ByVal MsgXML As System.Xml.XmlNode, ByVal iType As Integer)
            Me.AddToResultsAsync(UserName, UserPW, MsgXML, iType, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AddToResultsAsync(ByVal UserName As String, ByVal UserPW As String, ByVal MsgXML As System.Xml.XmlNode, ByVal iType As Integer, ByVal userState As Object)
            If (Me.AddToResultsOperationCompleted Is Nothing) Then
                Me.AddToResultsOperationCompleted = AddressOf Me.OnAddToResultsOperationCompleted
            End If
            ' iType is sent by value here. Its updated value arrives through the event args' iType
            ' property.
            Me.InvokeAsync("AddToResults", New Object() {UserName, UserPW, MsgXML, iType}, Me.AddToResultsOperationCompleted, userState)
        End Sub
        
        Private Sub OnAddToResultsOperationCompleted(ByVal arg As Object)
            ' If no handler is attached, the outcome of the call, including any error, is dropped.
            If (Not (Me.AddToResultsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AddToResultsCompleted(Me, New AddToResultsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' An endpoint counts as local only when its host is localhost in any letter case and its
        ''' port is 1024 or higher. So localhost:8080 gives True and localhost:80 gives False. A
        ''' string that is not a valid absolute URI makes New Uri throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AddToResultsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' If the call failed or was cancelled, this throws instead of returning, so the
                ' results array is never read in that case.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property iType() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 1 holds the iType value returned by the service.
                Return CType(Me.results(1),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433")>  _
    Public Delegate Sub AddToResultsCompletedEventHandler(ByVal sender As Object, ByVal e As AddToResultsCompletedEventArgs)
    
End Namespace
