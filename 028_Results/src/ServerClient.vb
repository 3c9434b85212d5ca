Imports System.ServiceModel
Imports ResultsIXTEVEXCommon

''' <summary>
''' The WCF client of the Results server service (ResultsServerService.exe): the status and start
''' calls of its IService contract.
''' </summary>
Public Class ServerClient
    Inherits ClientBase(Of IService)
    Implements IService

    Public Sub New(ByVal binding As Channels.Binding, ByVal remoteAddress As EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub

    Public Sub ReadResponse(ByVal msg As String) Implements IService.ReadResponse
        Channel.ReadResponse(msg)
    End Sub

    Public Sub LogIXTEVEXDiagnostics() Implements IService.LogIXTEVEXDiagnostics
        Channel.LogIXTEVEXDiagnostics()
    End Sub

    Public Function GetServiceStatus() As String Implements IService.GetServiceStatus
        Return Channel.GetServiceStatus()
    End Function

End Class
