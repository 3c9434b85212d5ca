''' <summary>
''' Runs the DoWork event handlers on a new thread started by RunWorker, passing the call's
''' arguments and passing the Progress and Result fields by reference so a handler can set them
''' directly. IsRunning reports whether that thread is still alive. When the handlers return,
''' Progress is set to 100 unless a handler left it at -1, which then stays as the final value.
''' </summary>
Public Class BackgroundWorker

    Public Event DoWork(ByRef progress As Integer, ByRef _result As Object, ByVal arguments() As Object)

    Private _innerThread As System.Threading.Thread = Nothing
    Private _arguments As Object() = Nothing
    Private _progress As Integer = 0
    Private _result As Object = Nothing

    Public ReadOnly Property Progress() As Integer
        Get
            Return _progress
        End Get
    End Property
    Public ReadOnly Property Result() As Object
        Get
            Return _result
        End Get
    End Property
    Public ReadOnly Property IsRunning() As Boolean
        Get
            If (_innerThread IsNot Nothing) Then
                Return _innerThread.IsAlive
            Else
                Return False
            End If
        End Get
    End Property

    Public Sub RunWorker(ByVal ParamArray arguments() As Object)
        _arguments = arguments
        _innerThread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Worker))
        _innerThread.Start()
    End Sub
    Private Sub Worker()
        _progress = 0
        RaiseEvent DoWork(_progress, _result, _arguments)

        If (_progress <> -1) Then
            _progress = 100
        End If

    End Sub

End Class
