' Hosts one reference control and passes the caller's settings to it. The caller sets the public
' fields and then calls Init. Init copies those fields into ctlReference1, runs InitReference, and
' sizes the form to the control's calculated area plus its borders. If the control sets UnloadForm
' instead, Init collapses the form to zero size and the Activated handler closes it. The control's
' exit command also closes the form, and any close waits on the control's OK2Exit check.
Imports TorviLin

Public Class frmRefPreview
    Public TableNumber As Long
    Public WhereClause As String
    Public ViewOnly As Boolean
    Public FormOnly As Boolean
    Public Default2New As Boolean
    Public Default2Search As Boolean
    Public NewCaption As String
    Public HideAdd As Boolean
    Public HideDelete As Boolean
    Public objCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objNewDefaults As New DefFields
    Public SysRowID
    Public TagVariant
    Public intDBType As Integer
    Private Const pARRFIELD = 0
    Private Const pARRVALUE = 1
    Private Const pARRENABLED = 2
    Private Const pARRLOOKUP = 3
    Private Const pARRCHANGED = 4
    Public SnapToIncr As Integer
    'Storage is based on: Field, Contents, Field Enabled, Field Table Number

    Private Sub ctlReference1_CommandExit() Handles ctlReference1.CommandExit
        Me.Close()
    End Sub
    Private Sub frmRefPreview_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' Init has already shrunk the form to zero size in this case, so it closes the moment it
        ' is activated and never appears.
        If Me.ctlReference1.UnloadForm Then Me.Close()
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ViewOnly = False
        FormOnly = False
        SysRowID = Nothing
    End Sub
    Private Sub frmRefPreview_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A False result from OK2Exit(True) keeps the form open. This also holds when the close
        ' comes from CommandExit or the Activated handler.
        If Not Me.ctlReference1.OK2Exit(True) Then e.Cancel = True
    End Sub
    Public Sub Init()
        With Me.ctlReference1
            .Top = 0
            .Left = 0
            .AllowMove = True
            .objCommonDB = Me.objCommonDB
            .objRefCommonDB = Me.objRefCommonDB
            .intDBType = Me.intDBType
            ' Len gives 0 for an empty or Nothing string, so an unset WhereClause leaves the
            ' control's own clause as it is.
            If Len(Me.WhereClause) > 0 Then .WhereClause = Me.WhereClause
            .ViewOnly = Me.ViewOnly
            .FormOnly = Me.FormOnly
            .Default2New = Me.Default2New
            .Default2Search = Me.Default2Search
            .HideAdd = Me.HideAdd
            .HideDelete = Me.HideDelete
            ' Only a value that has been set overwrites the control's SysRowID. Nothing leaves the
            ' control's own value in place.
            If Not IsNothing(Me.SysRowID) Then
                .SysRowID = Me.SysRowID
            End If
            .objNewDefaults = Me.objNewDefaults
            .UseSWFields = True
            .UseQueryBuilder = True
            .SnapToIncr = Me.SnapToIncr
            .CustomHiddenFlags = "FULL"
            ' TableNumber is assigned last, so every other setting is already on the control when
            ' InitReference runs.
            .TableNumber = Me.TableNumber
            .InitReference()
            If Me.ctlReference1.UnloadForm Then
                Me.Height = 0
                Me.Width = 0
            Else
                ' For example, CalcWidth 600 plus BordersHorizontal 16 gives a width of 616. Left
                ' and Top stay where they were.
                Me.SetBounds(Me.Left, Me.Top, CInt(.CalcWidth + .BordersHorizontal), CInt(.CalcHeight + .BordersVertical))
                If Len(Me.NewCaption) > 0 Then Me.Text = Me.NewCaption
            End If
        End With
    End Sub
    Private Sub frmRefPreview_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Set Controls to default settings
        ctlReference1.ResizeControl(0, 0)
    End Sub
    Private Sub frmRefPreview_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        With ctlReference1
            ' The control takes the form's outer size, borders included, not its client area.
            .Width = Me.Width
            .Height = Me.Height
        End With
    End Sub
    ''' <summary>
    ''' These handlers leave every ByRef argument unchanged, so the control keeps its own values for
    ''' them.
    ''' </summary>
    Private Sub ctlReference1_Load(ByRef r_lngTableNumber As Long, ByRef r_objNewDefaults As DefFields, ByRef r_Title As String, ByRef r_objSWInit As clsSWInit, ByRef r_colCustomMergeFields As Collection) Handles ctlReference1.Load
    End Sub

    Private Sub ctlReference1_LoadAfterInit(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW) Handles ctlReference1.LoadAfterInit
    End Sub

    Private Sub ctlReference1_ValidInput(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String) Handles ctlReference1.ValidInput
    End Sub
End Class
