Public Class SWDocumentFields
    Inherits System.Web.UI.Page
    Dim Sys As CommonSystem.clsSystem
    Dim title As System.Web.UI.HtmlControls.HtmlGenericControl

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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lData As New CommonDBLayer.Arrayset 'Class to hold the returned data

        ' SetSys fills Sys, which the call below reads, so a failed session must redirect before
        ' it.
        If Not ResultsCommon.SetSys(Me, Sys) Then
            Response.Redirect("Login.aspx?activity=security")
            Exit Sub
        End If

        ' Val turns a missing or non-numeric TableNumber into 0 instead of throwing, so
        ' LoadMergeFields then gets table 0.
        SWDocumentsCode.LoadMergeFields(Sys.objRefCommonDB, CLng(Val(UtilityWeb.GetCgiValue(Sys, "TableNumber"))), lData, False, tblFields)

    End Sub
End Class
