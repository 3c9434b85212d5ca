Imports CommonSystem
Imports CommonDBLayer
Imports ResultsCommon
Imports UtilityWeb
Imports SWDocumentsCode

Public Class SWDocumentFields
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    'This template can be used as a starting point to add a dialog and for passing values back to the caller

    Private Sys As clsSystem

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim data As New Arrayset

        Dim X As XForm = Me
        ' SetSys must succeed before anything uses Sys; on failure the user is sent to the login
        ' page and Return keeps the merge fields from loading.
        If SetSys(X, Sys) = False Then
            XRedirect("Login.aspx?activity=security", True)
            Return
        End If
        ' Val turns a missing or non-numeric TableNumber into 0 instead of throwing, and reads
        ' only leading digits, so "12abc" becomes 12.
        LoadMergeFields(Sys, Sys.objRefCommonDB, Val(GetCgiValue(Sys, "TableNumber")), data, False, tblFields)
    End Sub

End Class
