Partial Module Program
    ' Site flags that the rule handlers test; SetCustomVariables sets none of them for any serial, so
    ' they stay False.
    Public isMKAssociates As Boolean
    Public isLAFAFSI As Boolean
    Public isARENUS As Boolean
    Public isA1Guaranteed As Boolean
    Public isGARVIRIOCS As Boolean
    ' Screen numbers that no table list holds: -1 matches no screen until a site sets them.
    Public G_con_intTableTasks As Integer = -1
    Public G_con_intTableProjectsWizard As Integer = -1
End Module
