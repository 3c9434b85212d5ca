Namespace My.Resources

    ''' <summary>
    ''' The build's release information (SystemConfiguration.resx), shown in the About and version texts.
    ''' </summary>
    Friend Module SystemConfiguration

        Private ReadOnly resourceMan As New Global.System.Resources.ResourceManager("Results.SystemConfiguration", GetType(SystemConfiguration).Assembly)

        Friend ReadOnly Property EXE_RELEASE_DATE() As String
            Get
                Return resourceMan.GetString("EXE_RELEASE_DATE")
            End Get
        End Property

    End Module

End Namespace
