' Normalizes the name fields of a record object so that no name field begins with a space or holds
' a null, and blank derived names get filled in. A leading-space pass runs first, so later length
' checks and ToString calls see strings. Next, a blank FullName is rebuilt from the record, or a
' filled FullName is split into parts when both first and last name are blank. Blank Salutation
' and DisplayName are then filled from those results. When v_blnFromSW is True, each rewritten
' field is flagged as Changed, and a defaulted FullName is also copied into the shared
' G_strContactFullName.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Documents.Excel
Imports Microsoft.Win32
Imports pinEditNet
Imports CrystalDecisions.Shared
Imports System.Web
Imports System.Net.Mail
Imports ResultsFramework.ServerContracts
Imports Newtonsoft.Json
Imports System.ServiceModel
Imports ResultsBusinessLogic = LorraTia.Results.BusinessLogic
Imports ResultsFrameworkIntegrationsFENMEDORMaster = LorraTia.Results.Framework.Integrations.FENMEDORMaster
Imports System.Data.SqlTypes
Imports ResultsServer.Services.Library
Imports Interop.SVault.Client.SDK
Imports LorraTia.Results.Licensing.Client

Partial Module SWResults

    ''' <summary>
    ''' Module-wide copy of the last defaulted full name; in this code it is written only when
    ''' FullName was blank and v_blnFromSW is True.
    ''' </summary>
    Public G_strContactFullName As String

    ''' <summary>
    ''' Passing False for v_blnFromSW updates the values but leaves every Changed flag and the
    ''' shared full name untouched.
    ''' </summary>
    Public Sub UpdateAnyBlankNames(ByRef r_objSW As TorviLin.clsSW, Optional ByVal v_blnFromSW As Boolean = True)

        Dim lV_strPrefix As String
        Dim lV_strFirstName As String
        Dim lV_strMiddleName As String
        Dim lV_strLastName As String
        Dim lV_strSuffix As String
        Dim lV_strSalutation As String

        With r_objSW
            ' Appending a space makes a null or empty value yield " " from Left, so nulls, empty
            ' strings and values like "  Ann" are all rewritten, while "Ann" gives "A" and is
            ' skipped; Or evaluates both sides.
            If VB.Left(.Fields.Item("firstname").Value & " ", 1) = " " Or IsDBNull(.Fields.Item("firstname").Value) Then
                ' Concatenating with "" turns a null into an empty string before LTrim, so the
                ' field holds a string from here on.
                .Fields.Item("firstname").Value = LTrim(.Fields.Item("firstname").Value & "")
                If v_blnFromSW = True Then
                    .Fields.Item("firstname").Changed = True
                End If
            End If
            If VB.Left(.Fields.Item("lastname").Value & " ", 1) = " " Or IsDBNull(.Fields.Item("lastname").Value) Then
                .Fields.Item("lastname").Value = LTrim(.Fields.Item("lastname").Value & "")
                If v_blnFromSW = True Then
                    .Fields.Item("lastname").Changed = True
                End If
            End If
            If VB.Left(.Fields.Item("companyname").Value & " ", 1) = " " Or IsDBNull(.Fields.Item("companyname").Value) Then
                .Fields.Item("companyname").Value = LTrim(.Fields.Item("companyname").Value & "")
                If v_blnFromSW = True Then
                    .Fields.Item("companyname").Changed = True
                End If
            End If
            If VB.Left(.Fields.Item("FullName").Value & " ", 1) = " " Or IsDBNull(.Fields.Item("FullName").Value) Then
                .Fields.Item("FullName").Value = LTrim(.Fields.Item("FullName").Value & "")
                If v_blnFromSW = True Then
                    .Fields.Item("FullName").Changed = True
                End If
            End If
            If VB.Left(.Fields.Item("DisplayName").Value & " ", 1) = " " Or IsDBNull(.Fields.Item("DisplayName").Value) Then
                .Fields.Item("DisplayName").Value = LTrim(.Fields.Item("DisplayName").Value & "")
                If v_blnFromSW = True Then
                    .Fields.Item("DisplayName").Changed = True
                End If
            End If
            If VB.Left(.Fields.Item("Salutation").Value & " ", 1) = " " Or IsDBNull(.Fields.Item("Salutation").Value) Then
                .Fields.Item("Salutation").Value = LTrim(.Fields.Item("Salutation").Value & "")
                If v_blnFromSW = True Then
                    .Fields.Item("Salutation").Changed = True
                End If
            End If
            ' FullName takes priority: if it is blank, the parts are left alone and a default full
            ' name is built from the record.
            If Len(Trim(.Fields.Item("FullName").Value)) = 0 Then
                .Fields.Item("FullName").Value = SetDefaultFullName(r_objSW)
                If v_blnFromSW = True Then
                    G_strContactFullName = .Fields.Item("FullName").Value
                    .Fields.Item("FullName").Changed = True
                End If
            ElseIf Len(Trim(.Fields.Item("firstname").Value)) = 0 And Len(Trim(.Fields.Item("lastname").Value)) = 0 Then
                ' The locals are seeded with the current values, with nulls turned into empty
                ' strings, and written back after the call, so ParseName's results replace the
                ' stored parts.
                lV_strPrefix = .Fields.Item("Prefix").Value & ""
                lV_strFirstName = .Fields.Item("firstname").Value
                lV_strMiddleName = .Fields.Item("MiddleName").Value & ""
                lV_strLastName = .Fields.Item("lastname").Value
                lV_strSuffix = .Fields.Item("Suffix").Value & ""
                lV_strSalutation = .Fields.Item("Salutation").Value
                ParseName(.Fields.Item("FullName").Value, lV_strPrefix, lV_strFirstName, lV_strMiddleName, lV_strLastName, lV_strSuffix, lV_strSalutation, "", "")
                .Fields.Item("Prefix").Value = lV_strPrefix
                .Fields.Item("firstname").Value = lV_strFirstName
                .Fields.Item("MiddleName").Value = lV_strMiddleName
                .Fields.Item("lastname").Value = lV_strLastName
                .Fields.Item("Suffix").Value = lV_strSuffix
                .Fields.Item("Salutation").Value = lV_strSalutation
                If v_blnFromSW = True Then
                    .Fields.Item("Prefix").Changed = True
                    .Fields.Item("firstname").Changed = True
                    .Fields.Item("MiddleName").Changed = True
                    .Fields.Item("lastname").Changed = True
                    .Fields.Item("Suffix").Changed = True
                    .Fields.Item("Salutation").Changed = True
                End If
            End If
            ' Runs after the parse branch so that parsed first, last and prefix values feed the
            ' default salutation.
            If Len(Trim(.Fields.Item("Salutation").Value)) = 0 Then
                .Fields.Item("Salutation").Value = SetDefaultSalutation(.Fields.Item("firstname").Value.ToString, .Fields.Item("lastname").Value.ToString, .Fields.Item("Prefix").Value.ToString, .Fields.Item("FullName").Value.ToString)
                If v_blnFromSW = True Then
                    .Fields.Item("Salutation").Changed = True
                End If
            End If
            ' DisplayName is defaulted last, so it is built from a record whose FullName and name
            ' parts are already filled.
            If Len(Trim(.Fields.Item("DisplayName").Value)) = 0 Then
                .Fields.Item("DisplayName").Value = SetDefaultDisplayName(r_objSW)
                If v_blnFromSW = True Then
                    .Fields.Item("DisplayName").Changed = True
                End If
            End If
        End With


    End Sub

End Module
