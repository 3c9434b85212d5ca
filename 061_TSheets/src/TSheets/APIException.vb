' Defines the exception raised for timesheet API failures, keeping the request URL, HTTP code,
' error text and error code alongside the message. Values enter through either public constructor,
' or through the protected constructor when a serialized instance is rebuilt. GetObjectData writes
' the same four values under fixed keys before the base data, so a round trip restores them.
' Private setters keep the properties read-only outside the class.
Imports System.Runtime.Serialization
Imports System.Security.Permissions

Namespace TSheets
   ''' <summary>
   ''' Timesheet API error carrying the URL, HTTP code, error text and code. All four default to ""
   ''' and are set only by the constructors.
   ''' </summary>
   <Serializable()> _
   Public Class ApiException
      Inherits Exception
      ''' <summary>
      ''' Callers can pass named arguments to set a later field without supplying the earlier ones.
      ''' </summary>
      Public Sub New(ByVal message As String, Optional ByVal url As String = "", Optional ByVal httpCode As String = "", Optional ByVal errorText As String = "", Optional ByVal errorCode As String = "")
         MyBase.New(message)
         Me.Url = url
         Me.HttpCode = httpCode
         Me.ErrorText = errorText
         Me.ErrorCode = errorCode
      End Sub
      ''' <summary>
      ''' Same as the first constructor, but chains the underlying failure so it stays reachable
      ''' through InnerException.
      ''' </summary>
      Public Sub New(ByVal message As String, ByVal innerException As Exception, Optional ByVal url As String = "", Optional ByVal httpCode As String = "", Optional ByVal errorText As String = "", Optional ByVal errorCode As String = "")
         MyBase.New(message, innerException)
         Me.Url = url
         Me.HttpCode = httpCode
         Me.ErrorText = errorText
         Me.ErrorCode = errorCode
      End Sub
      ''' <summary>
      ''' Required so the exception can be deserialized. The four names read here must match the
      ''' keys written in GetObjectData.
      ''' </summary>
      Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         MyBase.New(info, context)

         Url = info.GetString("Url")
         HttpCode = info.GetString("HttpCode")
         ErrorText = info.GetString("ErrorText")
         ErrorCode = info.GetString("ErrorCode")
      End Sub
      ''' <summary>
      ''' Under code access security, only code holding the serialization-formatter permission may
      ''' call this.
      ''' </summary>
      <SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter := True)> _
      Public Overrides Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)
         ' Checked before any AddValue so a null info gives an argument error rather than a null
         ' reference.
         If info Is Nothing Then
            Throw New ArgumentNullException("info")
         End If

         info.AddValue("Url", Url)
         info.AddValue("HttpCode", HttpCode)
         info.AddValue("ErrorText", ErrorText)
         info.AddValue("ErrorCode", ErrorCode)

         ' The base call adds the message, inner exception and other standard data; without it
         ' those would be lost on a round trip.
         MyBase.GetObjectData(info, context)
      End Sub
      Private m_Url As String
      Public Property Url() As String
         Get
            Return m_Url
         End Get
         Private Set(ByVal value As String)
            m_Url = value
         End Set
      End Property
      Private m_HttpCode As String
      Public Property HttpCode() As String
         Get
            Return m_HttpCode
         End Get
         Private Set(ByVal value As String)
            m_HttpCode = value
         End Set
      End Property
      Private m_ErrorText As String
      Public Property ErrorText() As String
         Get
            Return m_ErrorText
         End Get
         Private Set(ByVal value As String)
            m_ErrorText = value
         End Set
      End Property
      Private m_ErrorCode As String
      Public Property ErrorCode() As String
         Get
            Return m_ErrorCode
         End Get
         Private Set(ByVal value As String)
            m_ErrorCode = value
         End Set
      End Property
   End Class
End Namespace
