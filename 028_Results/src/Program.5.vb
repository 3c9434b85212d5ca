' Turns command-line input into startup settings held in module-level state, while Main hands all
' startup work to InitializeSystem. ProcessFlagArgument handles bare flags and
' ProcessKeyValueArgument handles key/value pairs. Each sets mode switches, file paths or feature
' toggles. A flag or key that is not recognised shows a message box and adds a warning to
' InitializationMessages, and startup carries on. Relative data, ref and ini names are resolved
' against the data path already set, so the order in which arguments arrive matters.
Imports System
Imports System.Collections.Generic
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster
Imports Results.Contacts
Imports CefSharp
Imports SKCLNET

Partial Module Program
    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        ' STAThread gives the UI thread the single-threaded apartment that Windows Forms needs.
        InitializeSystem()
    End Sub

    ''' <summary>
    ''' Processes a command line flag argument.
    ''' </summary>
    Private Sub ProcessFlagArgument(flag As String)
        ' Matching ignores case, so "NoSplash" and "nosplash" both reach the same branch.
        Select Case flag.ToLower()
            ' These names are accepted on purpose and do nothing, which keeps them out of the
            ' unrecognised branch.
            Case "ignore", "createinvoices"
            Case "no_splash", "nosplash"
                _loadSplash = False
            Case "qa"
                QuickAdd = True
                DisableLicensing = True
                DisableLogin = True
            Case "autoqbsync"
                ' When IsAPC returns True the flag is dropped without any warning.
                If Not IsAPC() Then
                    AutoQBI = True
                    DisableLicensing = True
                    DisableLogin = True
                End If
            ' This repeats everything the fenmedor flag does and also switches to the demo
            ' database.
            Case "irpdemodb"
                InitializationMessages.Add(InitializationMessage.CreateInfo("Results is running in FENMEDOR mode."))
                isIntuitFENMEDOR = True
                ' Changes the contacts table number to 202 for the rest of the session.
                G_con_intTableContacts = G_con_intTableResults_FENMEDOR_Contacts
                SpecialCustomerOptions = "FENMEDOR"
                UseFENMEDORDemoDB = True
            Case "resetcontacts"
                _resetContacts = True
            Case "db_connect", "dbconnect"
                _dbConnect = True
            Case "externalini", "useexternalini"
                UseFileSystemINI = True
            Case "fenmedor"
                InitializationMessages.Add(InitializationMessage.CreateInfo("Results is running in FENMEDOR mode."))
                isIntuitFENMEDOR = True
                G_con_intTableContacts = G_con_intTableResults_FENMEDOR_Contacts
                SpecialCustomerOptions = "FENMEDOR"
            Case "demo1"
                ResultsAPIController.FrameworkEnabled = True
                ResultsAPIController.KanbanEnabled = True
                ResultsAPIController.DashboardEnabled = True
                ResultsAPIController.DataScreensEnabled = True
            Case "qbi0"
                QBIOptimization.DisableQBIOptimization = True
            ' This clears the same four toggles that demo1 sets, so whichever of the two is
            ' processed last decides them.
            Case "noframework"
                ResultsAPIController.FrameworkEnabled = False
                ResultsAPIController.KanbanEnabled = False
                ResultsAPIController.DashboardEnabled = False
                ResultsAPIController.DataScreensEnabled = False
            Case "forceupdate"
                _forceDConv = True
            Case Else
                ' The message box blocks until it is dismissed, and only then is the warning
                ' recorded.
                MessageBox.Show("The command line argument " & flag & " was passed to the system was not recognized.", "Unrecognized Argument", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                InitializationMessages.Add(New InitializationMessage With {.message = String.Format("Unrecognized command line flag {0}", flag), .severity = MessageSeverity.Warning})

        End Select
    End Sub

    Private Sub ProcessKeyValueArgument(key As String, value As String)
        ' Only the key is matched without regard to case; the value is kept exactly as given.
        Select Case key.ToLower()
            Case "ignore", "createinvoices"
            Case "datapath", "data_path"
                ' Ensures a trailing backslash, so "C:\Data" becomes "C:\Data\".
                _dataPath = If(value.EndsWith("\"), value, value & "\")
            Case "data"
                ' A value with no backslash is joined to the current data path, so
                ' datapath=C:\Data then data=main.dat gives C:\Data\main.dat; datapath must come
                ' first for this to work.
                _dataFile = If(value.Contains("\"), value, IO.Path.Combine(_dataPath, value))
            Case "ref"
                _refFile = If(value.Contains("\"), value, IO.Path.Combine(_dataPath, value))
            Case "ini"
                _iniFile = If(value.Contains("\"), value, IO.Path.Combine(_dataPath, value))
            Case "userid"
                DefaultUsername = value
            Case "qa"
                ' This behaves like the qa flag and ignores the value.
                QuickAdd = True
                DisableLicensing = True
                DisableLogin = True
            Case "autoqbsync"
                If Not IsAPC() Then
                    AutoQBI = True
                    DisableLicensing = True
                    DisableLogin = True
                End If
            Case Else
                MessageBox.Show("The command line argument " & key & " = " & value & " was passed to the system was not recognized.", "Unrecognized Argument", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                InitializationMessages.Add(New InitializationMessage With {.message = String.Format("Unrecognized command line parameter {0} -> {1}", key, value), .severity = MessageSeverity.Warning})
        End Select
    End Sub

    Public WithEvents LFileMain As New LFile
    Private _dataFile As String
    Private _dataPath As String
    Private _forceDConv As Boolean
    Private _iniFile As String
    ''' <summary>
    ''' Returns the path set by the ini argument, resolved as in ProcessKeyValueArgument.
    ''' </summary>
    Public ReadOnly Property IniFile As String
        Get
            Return _iniFile
        End Get
    End Property
    Public ReadOnly Property MainForm As MainForm
        Get
            Return _mainForm
        End Get
    End Property
    Private _refFile As String
    ''' <summary>
    ''' This contacts table number replaces G_con_intTableContacts under the fenmedor and irpdemodb
    ''' flags.
    ''' </summary>
    Public Const G_con_intTableResults_FENMEDOR_Contacts As Integer = 202
End Module
