' Supplies the Outlook ribbon XML and answers the ribbon's callbacks for labels, tips, images,
' visibility and button clicks. GetCustomUI picks a resource by ribbon ID, and the two OnLoad
' callbacks keep the ribbon objects so controls can later be invalidated. Visibility callbacks
' read IniTabData and load it from the INI first if it is not yet loaded; ConfigButton_Action
' reloads it after the settings dialog closes. Image callbacks create a frmIniTab2 only to borrow
' a picture, convert it, then dispose the form. A contact-inspector wrapper list forwards each
' wrapper's invalidate requests to the stored ribbon.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports Microsoft.Office.Interop.Outlook
Imports Office = Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

<ComVisible(True)>
Public Class Ribbon1
    Implements Office.IRibbonExtensibility

    ''' <summary>
    ''' Holds a ribbon reference; the OnLoad callbacks store theirs in m_Ribbon instead.
    ''' </summary>
    Private ribbon As Office.IRibbonUI
    Private WithEvents m_Inspectors As Outlook.Inspectors
    Private WithEvents m_Inspector As Outlook.Inspector
    ''' <summary>
    ''' Wrappers for open contact inspectors, searched by FindOutlookInspector so that no inspector
    ''' is wrapped twice.
    ''' </summary>
    Private m_Windows As List(Of OutlookInspector)
    ''' <summary>
    ''' Set by both OnLoad callbacks, so it refers to whichever ribbon loaded last.
    ''' </summary>
    Private m_Ribbon As Office.IRibbonUI

    Public Sub New()
    End Sub

#Region "IRibbonExtensibility Members"

    ''' <summary>
    ''' Called once per ribbon ID. IDs with no markup of their own get an empty string.
    ''' </summary>
    Public Function GetCustomUI(ByVal RibbonID As String) As String Implements IRibbonExtensibility.GetCustomUI
        LogMe("GetCustomUI Called RibbonID=" & RibbonID & " at " & Now)


        Select Case RibbonID

            Case "Microsoft.Outlook.Explorer"
                LogMe("Returning UI Home")
                Return My.Resources.customUI_Home
            ' VB cases do not fall through, so contact and appointment windows reach the
            ' empty-string return below.
            Case "Microsoft.Outlook.Contact"
            Case "Microsoft.Outlook.Appointment"
            Case "Microsoft.Outlook.Mail.Compose"
                LogMe("Returning customUI_Compose")
                Return My.Resources.customUI_Compose
            Case "Microsoft.Outlook.Mail.Read"
                LogMe("Returning customUI_Read for Read")
                Return My.Resources.customUI_Read

        End Select
        Return String.Empty
    End Function

#End Region
#Region "Inspector Count Test IGNOREME"

    ''' <summary>
    ''' Only contact items are wrapped. An inspector already in m_Windows is skipped, so its
    ''' handlers are not attached twice.
    ''' </summary>
    Private Sub Inspectors_NewInspector(ByVal Inspector As Microsoft.Office.Interop.Outlook.Inspector)

        Dim oi As New OutlookItem(Inspector.CurrentItem)

        If oi.Class = Outlook.OlObjectClass.olContact Then

            Dim wnd As OutlookInspector = FindOutlookInspector(Inspector)
            If wnd Is Nothing Then

                Dim wWnd As New OutlookInspector(Inspector)

                AddHandler wWnd.Close, AddressOf WrappedWindow_Close
                AddHandler wWnd.InvalidateControl, AddressOf WrappedWindow_InvalidateControl
                m_Windows.Add(wWnd)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Refreshes the named control on the stored ribbon. If no ribbon has loaded yet, the request
    ''' is dropped.
    ''' </summary>
    Private Sub WrappedWindow_InvalidateControl(ByVal sender As Object, ByVal e As OutlookInspector.InvalidateEventArgs)
        If m_Ribbon IsNot Nothing Then
            m_Ribbon.InvalidateControl(e.ControlID)
        End If
    End Sub

    ''' <summary>
    ''' Detaches the close handler and removes the wrapper from the list, so closed windows do not
    ''' pile up there.
    ''' </summary>
    Private Sub WrappedWindow_Close(ByVal sender As Object, ByVal e As EventArgs)
        Dim wnd As OutlookInspector = DirectCast(sender, OutlookInspector)
        RemoveHandler wnd.Close, AddressOf WrappedWindow_Close
        m_Windows.Remove(wnd)
    End Sub

#End Region

#Region "Ribbon Callbacks"
    Public Sub ColorButton_Action(control As IRibbonControl)
    End Sub
    Public Function ColorWidgetsGroup_GetLabel(control As IRibbonControl) As String
        Return My.Resources.Ribbon_GroupColorWidgets

    End Function
    Public Function ResultsQuickAddGroup_GetLabel(control As IRibbonControl) As String
        ' strVerLabel is appended after a space, so the version appears in the group label.
        Return My.Resources.Ribbon_GroupResultsQuickAdd & " " & strVerLabel
    End Function
    Public Function ColorButton_GetLabel(control As IRibbonControl) As String
        Return My.Resources.Ribbon_ColorButtonCap & " " & strVerLabel
    End Function
    Public Function ColorButton_GetSupertip(control As IRibbonControl) As String
        Return My.Resources.Ribbon_ColorButtonTip & " " & strVerLabel
    End Function
    ''' <summary>
    ''' The picture comes from the picR box on a fresh settings form. It is converted to an OLE
    ''' picture before the form is disposed, and the converted object is what gets returned.
    ''' </summary>
    Public Function ColorButton_GetImage(control As IRibbonControl) As stdole.IPictureDisp
        Dim f As frmIniTab2 = New frmIniTab2()
        Dim t As stdole.IPictureDisp = OLECvt.ToOLEPic(f.picR.Image)
        t = OLECvt.ToOLEPic(f.picR.Image)
        f.Dispose()
        f = Nothing
        Return t
    End Function
    Public Function QuickAddButton_GetLabel(control As IRibbonControl) As String
        Dim t As String = My.Resources.Ribbon_QuickAddButtonCap & " " & strVerLabel
        LogMe("QuickAdd Button GetLabel: [" & control.Id & "]")
        Return t
    End Function
    Public Function QuickAddButton_GetSupertip(control As IRibbonControl) As String
        LogMe("QuickAdd GetSupertip")
        Return My.Resources.Ribbon_QuickAddButtonTip

    End Function
    Public Function QuickAddButton_GetImage(control As IRibbonControl) As stdole.IPictureDisp
        Dim f As frmIniTab2 = New frmIniTab2()

        Dim t As stdole.IPictureDisp = OLECvt.ToOLEPic(f.picR.Image)

        f.Dispose()
        f = Nothing
        LogMe("QuickAdd GetImage")
        MyDoEvents()
        Return t
    End Function
    ''' <summary>
    ''' Loads the INI data on first use and then shows the button according to the first opbQANewMsg
    ''' entry.
    ''' </summary>
    Public Function QuickAddComposeButton_GetVisible(ByVal control As IRibbonControl) As Boolean

        Dim t As Boolean = True

100:
        If IniTabData.blnLoaded = False Then
120:        LoadIniTabFromINI()
130:    End If
140:    t = IniTabData.opbQANewMsg(0)

200:
        LogMe("QACompose GetVisible: [" & IniTabData.opbOutputTo(0) & "][" & control.Id & "]")

        Return t

        LogMe("Error in Blank GetVisible: " & Erl() & " " & Err.Description)
        Resume Next

        Return t
    End Function

    Public Function BlankButton_GetLabel(ByVal control As IRibbonControl) As String

        LogMe("BlankButton GetLabel: [" & control.Id & "]")
        Return My.Resources.Ribbon_BlankButtonCap
    End Function

    Public Function BlankButton_GetSupertip(ByVal control As IRibbonControl) As String
        LogMe("BlankButton GetSuperTip: [" & control.Id & "]")
        Return My.Resources.Ribbon_BlankButtonTip
    End Function

    Public Function BlankButton_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp


        Dim f As frmIniTab2 = New frmIniTab2()

        LogMe("BlankButton GetImage: " & f.picAdd.Name & " [" & control.Id & "]")

        Dim t As stdole.IPictureDisp = OLECvt.ToOLEPic(f.picAdd.Image)

        f.Dispose()
        f = Nothing
        LogMe("  BlankButton GetImage finished")
        Return t
    End Function

    ''' <summary>
    ''' Defaults to False. The error handler logs the label number reported by Erl and resumes at
    ''' the next statement, so a failed load still returns the current value of t.
    ''' </summary>
    Public Function BlankButton_GetVisible(ByVal control As IRibbonControl) As Boolean


        On Error GoTo Err_BlankButton_GetVisible

100:
        Dim t As Boolean

        ' Reads opbOutputTo(0) before the lazy load below, so the logged value can come from data
        ' that is not loaded yet.
        LogMe("BlankButton GetVisible: [" & IniTabData.opbOutputTo(0) & "][" & control.Id & "]")
110:    If IniTabData.blnLoaded = False Then
120:        LoadIniTabFromINI()
130:    End If
140:    t = IniTabData.opbOutputTo(0)
        Return t

Err_BlankButton_GetVisible:
        LogMe("Error in Blank GetVisible: " & Erl() & " " & Err.Description)
        Resume Next

        Return t


    End Function

    Public Function ConfigButton_GetLabel(ByVal control As IRibbonControl) As String
        LogMe("Config GetLabel")
        Return My.Resources.Ribbon_ConfigButtonCap
    End Function

    Public Function ConfigButton_GetSupertip(ByVal control As IRibbonControl) As String
        LogMe("Config GetSupertip")
        Return My.Resources.Ribbon_ConfigButtonTip
    End Function
    Public Function ConfigButton_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp


        LogMe("Config GetImage")

        Dim t As stdole.IPictureDisp
        Dim f As frmIniTab2 = New frmIniTab2()

        t = Nothing
        f.Dispose()
        f = Nothing
        Return t
    End Function
    ''' <summary>
    ''' For the ID "QuickAddButtonY1", the active inspector's item is cast to a MailItem and saved
    ''' before being passed to ResultsMe. Every other ID passes Nothing.
    ''' </summary>
    Public Sub QuickAddButton_Action(control As IRibbonControl)


        LogMe("QARQAR ")

        LogMe("QuickAdd_Action! at " & CStr(Now) & " ID: [" & control.Id & "]")
        If control.Id = "QuickAddButtonY1" Then


            Dim i As Outlook.Inspector

            i = objOutlook.ActiveInspector
            LogMe("AWI: [" & i.CurrentItem.Subject & "]")
            Dim mi As MailItem = CType(i.CurrentItem, MailItem)

            mi.Save()
            ResultsMe(mi)
        Else
            Dim nm As Outlook.MailItem = Nothing
            ResultsMe(nm)

        End If

    End Sub
    ''' <summary>
    ''' Uses the same opbOutputTo(0) flag that BlankButton_GetVisible uses to show the button. If
    ''' the flag is off, a message explains why no activity is created.
    ''' </summary>
    Public Sub BlankButton_Action(ByVal control As IRibbonControl)

        If IniTabData.opbOutputTo(0) = True Then
            CBAddActivity(Nothing, False)
        Else
            MsgBox("Sorry, you can not create a blank activity using R4W -- it will not be available the next time Outlook is started")
        End If

    End Sub
    ''' <summary>
    ''' The dialog is modal, so LoadIniTabFromINI runs only after the user closes it. This lets
    ''' later callbacks read the updated settings.
    ''' </summary>
    Public Sub ConfigButton_Action(ByVal control As IRibbonControl)
        Dim fc As frmIniTab2 = New frmIniTab2()

        fc.ShowDialog()
        LoadIniTabFromINI()
        fc.Dispose()
        fc = Nothing

    End Sub
    Public Sub ColorCombo_OnChange(control As IRibbonControl, text As String)
    End Sub
    Public Function ColorCombo_GetText(control As IRibbonControl) As String
        Return ""
    End Function

    ''' <summary>
    ''' The combo reports a fixed count of three items.
    ''' </summary>
    Public Function ColorCombo_GetItemCount(control As IRibbonControl) As Integer
        Return 3
    End Function

    Public Function ColorCombo_GetItemLabel(control As IRibbonControl, index As Integer) As String

    End Function

    Public Function ColorWidgetsGroup_GetVisible(control As IRibbonControl) As Boolean

    End Function
    ''' <summary>
    ''' The first explorer ribbon is kept globally in g_ribbon, and later loads leave it unchanged.
    ''' m_Ribbon is always overwritten.
    ''' </summary>
    Public Sub Ribbon_OnLoad(ByVal ribbon As IRibbonUI)
        m_Ribbon = ribbon
        If g_ribbon Is Nothing Then
            g_ribbon = ribbon
        End If
        LogMe("PLEASEDO  DID RIBBON ONLOAD")
    End Sub
    ''' <summary>
    ''' Like Ribbon_OnLoad, but the first compose ribbon goes into g_ribbonCompose.
    ''' </summary>
    Public Sub RibbonCompose_OnLoad(ByVal ribbon As IRibbonUI)
        m_Ribbon = ribbon
        If g_ribbonCompose Is Nothing Then
            g_ribbonCompose = ribbon
        End If
        LogMe("PLEASE DID RIBBON Compose ONLOAD")
        MyDoEvents()

    End Sub

    ''' <summary>
    ''' Matches by reference identity against each wrapper's Window and returns the first match, or
    ''' Nothing if none matches.
    ''' </summary>
    Private Function FindOutlookInspector(ByVal window As Object) As OutlookInspector

        LogMe("FindInspector " & window.ToString & " windows count: " & m_Windows.Count)
        For Each wWnd As OutlookInspector In m_Windows

            If wWnd.Window Is window Then

                Return wWnd

            End If

        Next

        Return Nothing

    End Function
    ''' <summary>
    ''' Compares manifest resource names case-insensitively and returns the full text of the first
    ''' match. Returns Nothing when no name matches.
    ''' </summary>
    Private Shared Function GetResourceText(resourceName As String) As String
        Dim asm__1 As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm__1.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As IO.StreamReader = New IO.StreamReader(asm__1.GetManifestResourceStream(resourceNames(i)))

                    If resourceReader IsNot Nothing Then

                        Return resourceReader.ReadToEnd()

                    End If

                End Using

            End If

        Next

        Return Nothing

    End Function


#End Region


End Class
