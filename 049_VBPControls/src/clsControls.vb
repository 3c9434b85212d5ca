''' <summary>
''' Enums shared by the controls (spin buttons of the numeric boxes, combo auto search).
''' </summary>
Public Class clsControls

    Public Enum SpinType
        No_Spin
        Left_Spin
        Right_Spin
    End Enum

    Public Enum AutoSearchType
        None
        Start
    End Enum

End Class
