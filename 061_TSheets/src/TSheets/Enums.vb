' Declares two enumerations in the TSheets namespace; their members take implicit values from zero
' in declaration order.
Namespace TSheets

Public Enum ObjectType
    Users
    CurrentUser
    EffectiveSettings
    Jobcodes
    JobcodeAssignments
    CustomFields
    CustomFieldItems
    Timesheets
    TimesheetsDeleted
    Geolocations
    LastModified
    Notifications
End Enum

Public Enum ReportType
    Project
    Payroll
End Enum

End Namespace
