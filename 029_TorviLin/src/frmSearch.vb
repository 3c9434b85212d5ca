''' <summary>
''' Hosts a search control in a window, passing search settings into it and copying the outcome back
''' out. A caller fills the public fields and then calls ShowSearch, which copies them into
''' ctlSearch1, has the control build itself and sizes the form to the control's height. When the
''' control raises CommandExit, SearchByOR, OK2Search, arrSearch, MaxRows and ResetSearch are copied
''' back and the form closes, so the caller reads them afterwards.
''' </summary>
Public Class frmSearch
    Public intDBType As Integer
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
    Public TableNumber As Long
    Public WildChar As String
    Public Flags As String
    Public arrSearch As Object
    Public strTitle As String
    Public MaxRows As Long
    Public IsEmptySearch As Boolean
    Public HelpFile As String
    Public SearchContextID As Long
    Public SearchByOR As Boolean
    Public ResetSearch As Boolean
    Public OK2Search As Boolean
    Public MyIcon As Icon
    Private Sub frmSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' MyIcon must be set before the form loads, because it is read only here.
        Me.Icon = MyIcon
    End Sub

    Public Sub ShowSearch()
        Dim lngXBorder As Long, lngYBorder As Long
        If Not GetBorders(Me, lngXBorder, lngYBorder) Then
            lngXBorder = 7 'default value if we can't get borders
            lngYBorder = 25 'Default value if we can't get borders
        End If
        ' A further 7 is added to the measured or default vertical border.
        lngYBorder = lngYBorder + 7
        Text = "Search Condition On " & Me.strTitle
        With ctlSearch1
            .intDBType = Me.intDBType
            .objRefCommonDB = Me.objRefCommonDB
            .objSWCommonDB = Me.objSWCommonDB
            .TableNumber = Me.TableNumber
            .WildChar = Me.WildChar
            .Flags = Me.Flags
            .MaxRows = Me.MaxRows
            .IsEmptySearch = Me.IsEmptySearch
            .HelpFile = Me.HelpFile
            .SearchContextID = Me.SearchContextID
            .ResetSearch = Me.ResetSearch
            .arrSearch = Me.arrSearch
        End With
        ctlSearch1.ShowSearch()
        ' Height is taken after the control has laid itself out, e.g. a 300-high control with
        ' default borders gives 300 + 25 + 7 = 332.
        Height = ctlSearch1.Height + lngYBorder
    End Sub

    Private Sub ctlSearch1_CommandExit(ByRef r_objSearch As VALROTIA_Search.ctlSearch) Handles ctlSearch1.CommandExit
        Me.SearchByOR = ctlSearch1.SearchByOR
        OK2Search = ctlSearch1.OK2Search
        arrSearch = ctlSearch1.arrSearch
        Me.MaxRows = ctlSearch1.MaxRows
        ResetSearch = ctlSearch1.ResetSearch
        Me.Close()
    End Sub
End Class
