' Maps a field name to one of the form's combo boxes and returns the index of the first row whose
' first cell matches a keyword, or 0. The form's help button is routed to the shared Results help
' routine.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing.Font
Imports Infragistics.Win
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.ServiceProcess
Imports CommonDBFunctions
Imports Microsoft.Win32
Imports CPExplorerCustomToolbars
Imports Infragistics.Win.UltraWinTree
Imports Results.CPCustomDataFields
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster
Imports Infragistics.Win.UltraWinEditors
Imports Results.Help


Partial Friend Class ConfigOptionsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 0 when the keyword is blank, the field name matches no case, or no row matches, so a
    ''' 0 result looks the same as a match in the first row.
    ''' </summary>
    Private Function GetListIndex(ByVal fieldName As String, ByVal keyWord As String) As Integer
        'keywords in code MUST match valueListValue field in relatedField

        Dim connString As String

        Dim lCounter As Integer
        Dim lIndex As Integer
        Dim uCon As UltraCombo
        Dim lListIndex As Integer

        uCon = Nothing
        lListIndex = 0

        ' Len returns a number that is used as a Boolean here: any non-zero length after trimming
        ' counts as True.
        If Len(Trim(keyWord)) Then
            Select Case fieldName
                Case "TYPE" : uCon = Me.cboActivityType
                Case "TASK" : uCon = Me.cboActivityTaskType
                Case "TAX" : uCon = Me.cboFinanceTerms
                Case "EMAILIN" : uCon = Me.cboDefaultEMailIn
                Case "EMAILOUT" : uCon = Me.cboDefaultEMailOut
                Case "LETTEROUT" : uCon = Me.cboDefaultLetterOut
                Case "OUTLOOK_DB" : uCon = Me.cboDefaultOutlookDB
                Case "ProjectType" : uCon = Me.cboProjectType
                Case "ProjectStatus" : uCon = Me.cboProjectStatus
                Case "ProjectStage" : uCon = Me.cboProjectStage
                Case "SalesOppType" : uCon = Me.cboSalesOppType
                Case "SalesOppStatus" : uCon = Me.cboSalesOppStatus
                Case "SalesOppStage" : uCon = Me.cboSalesOppStage
            End Select

            If uCon IsNot Nothing Then
                For lCounter = 0 To uCon.Rows.Count - 1
                    ' UCase on both sides makes the match case-insensitive. For example, the
                    ' keyword "email" matches a cell holding "EMAIL" in row 3, giving 3.
                    If UCase(keyWord) = UCase(CStr(uCon.Rows.Item(lCounter).Cells.Item(0).Value)) Then
                        lListIndex = lCounter
                        ' Leaving the loop here means the first matching row wins when values
                        ' repeat.
                        Exit For
                    End If
                Next
            End If
        End If

        GetListIndex = lListIndex

    End Function

    Private Sub HelpButton_Clicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        SWUtilities.ResultsHelp(Me)
    End Sub

    Private Sub LoadOutlookDBNames()

    End Sub

End Class
