' Holds the calendar form's designer-managed parts: disposal of its component container,
' WithEvents fields for its toolbars, schedule views, explorer bar and context menus, and private
' fields for view, owner, time slot, mouse, tooltip and appointment state. The class declares that
' it implements the Infragistics IUIElementDrawFilter interface, and exposes one shared instance
' created with the type.
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinToolTip
Imports Infragistics.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CalendarForm
    Inherits System.Windows.Forms.Form
    Implements IUIElementDrawFilter

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Form disposal run even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose (disposing is True), not from
            ' finalization, and only when the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods subscribe to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents UltraCalendarInfo1 As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
    Friend WithEvents UltraCalendarLook1 As Infragistics.Win.UltraWinSchedule.UltraCalendarLook
    Friend WithEvents Form_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents PnlLeft As System.Windows.Forms.Panel
    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents UltraDayView1 As Infragistics.Win.UltraWinSchedule.UltraDayView
    Friend WithEvents UltraMonthViewSingle1 As Infragistics.Win.UltraWinSchedule.UltraMonthViewSingle
    Friend WithEvents UltraWeekView1 As Infragistics.Win.UltraWinSchedule.UltraWeekView
    Friend WithEvents ContextMenu1 As Infragistics.Win.IGControls.IGContextMenu
    Friend WithEvents UltraTimelineView1 As Infragistics.Win.UltraWinSchedule.UltraTimelineView
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _PnlMain_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents CalendarPane1 As OutlookCalendarPane
    Friend WithEvents UltraExplorerBarContainerControl1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents ContextMenuT As Infragistics.Win.IGControls.IGContextMenu
    Private _reminderForm As ReminderForm

    ''' <summary>
    ''' Created once when the class's shared fields are initialized, so every reader of _instance
    ''' gets the same form, separate from any form built with New elsewhere.
    ''' </summary>
    Public Shared _instance As New CalendarForm

#Region " Member variables / dialog variables "

    Private _lastScheduleControlDisplayed As UltraScheduleControlBase
    Private _ownerAtPoint As Owner
    Private _timeSlotAtPoint As TimeSlot
    Private m_intNoEvents As Integer

    ''' <summary>
    ''' Both coordinates start at zero until assigned.
    ''' </summary>
    Private MouseX As Integer
    Private MouseY As Integer
    Private m_blnToolShowing As Boolean
    Private m_sender As Control

    Private m_apptCopy As Appointment
    Private m_strExtraWhereClause As String

#End Region

End Class
