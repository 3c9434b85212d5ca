' Dialog that exposes a view-only flag mirrored by a check box. The property setter, the check box
' event and Load each copy state so the field and the box agree whichever side changes first.
Option Strict Off
Option Explicit On
Friend Class GroupPropertiesForm
	
    Private _viewOnly As Boolean

    Public Property ViewOnly As Boolean
        Get
            Return _viewOnly
        End Get
        Set(value As Boolean)

            ' When the state actually changes, this raises CheckStateChanged, which sets the field
            ' before the next line sets it again.
            chkViewOnly.CheckState = IIf(value, CheckState.Checked, CheckState.Unchecked)

            _viewOnly = value
        End Set

    End Property
    
    Private Sub chkViewOnly_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkViewOnly.CheckStateChanged

        _viewOnly = (chkViewOnly.CheckState = CheckState.Checked)

    End Sub
    
    Private Sub cmdOK_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
    
    Private Sub GroupPropertiesForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Load takes the stored flag from the check box so both stay in step.
        _viewOnly = (chkViewOnly.CheckState = CheckState.Checked)
    End Sub
End Class
