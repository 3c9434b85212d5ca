Imports Telerik.Web.UI
Imports System.Web.UI.WebControls
Imports CommonSystem
Imports System.Web.UI
Imports System.Drawing

Public Class GlobalVariables
    Public Shared SomeText As String = "Jane Sample"
    <ThreadStatic()> Public Shared SomeNode As Telerik.Web.UI.RadTreeNode
End Class

Friend Class ChildNodeTemplate
    Implements ITemplate

    Public Sub InstantiateIn(ByVal container As System.Web.UI.Control) Implements System.Web.UI.ITemplate.InstantiateIn
        Dim txtAmt As New System.Web.UI.WebControls.TextBox()
        Dim label1a As New Label
        label1a.ID = "Anything2"
        label1a.Text = "$ &nbsp"
        label1a.CssClass = "lblDonateLeafA"
        container.Controls.Add(label1a)

        txtAmt.AutoPostBack = False

        txtAmt.ID = GlobalVariables.SomeNode.ID
        txtAmt.Text = ""
        txtAmt.CssClass = "txtDonateAmt"
        txtAmt.Attributes.Add("onblur", "MyHandlerBlur(this)")
        txtAmt.Attributes.Add("onfocus", "MyHandlerFocus(this)")
        container.Controls.Add(txtAmt)
        Dim mytext As String
        mytext = GlobalVariables.SomeNode.Text
        Dim label1 As New Label()
        label1.ID = ("anything")
        label1.Text = ("&nbsp " & GlobalVariables.SomeNode.Text)
        label1.CssClass = "lblDonateLeafB"
        container.Controls.Add(label1)
    End Sub
    Private Sub label1_DataBinding(sender As [Object], e As EventArgs)
        Dim label As Label = DirectCast(sender, Label)
        ' Grab the TreeNode to which this template has been applied
        Dim container As RadTreeNode = DirectCast(label.BindingContainer, RadTreeNode)
        ' Get the Text property from the TreeNode
        Dim value As String = DirectCast(DataBinder.Eval(container, "Text"), String)
        ' Assign the Text property of the TreeNode to the text property of the Label
        label.Text = value
    End Sub
End Class

Public Class Donations_Dontations_Start
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

#Region " Web Form Designer Generated Code "

    Protected WithEvents txtUserName As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents cmdGo As System.Web.UI.WebControls.Button
    Protected WithEvents cmdForgot As System.Web.UI.WebControls.Button
    Protected WithEvents lblMsg As System.Web.UI.WebControls.Label
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Private sys As clsSystem = Nothing

    Protected Sub form1_Init(ByVal sender As System.Object, ByVal e As EventArgs) Handles form1.Init
        Session("EventCode") = "**Donations**"

        sys = New clsSystem
        InitializeCommonDB()
        Session("DonationArray") = Nothing
    End Sub

#End Region

    Protected Sub form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles form1.Load
        'The following code fixes problem with Password Watermark not showing when page was refreshed.
        'Note: Do not mess with the order of this code. If password text is watermark and page is refreshed then it falls thur to else statements.
        If Left(txtPassword.Text, 2) = "- " Then
        Else
            txtPassword.TextMode = TextBoxMode.Password
        End If

    End Sub

    Protected Sub cmdOneTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim v_strPage As String

        v_strPage = "Donations_Entry.aspx"
        Response.Redirect(v_strPage)
    End Sub

    Protected Sub cmdCreateAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim v_strPage As String

        v_strPage = "Donations_NewAccount.aspx"
        Response.Redirect(v_strPage)
    End Sub


    Protected Sub cmdGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGo.Click
        Dim v_strFirstName As String = ""
        Dim v_strLastName As String = ""
        Dim v_strUserID As String = ""
        Dim v_strPW As String = ""
        Dim v_strYear As String = ""
        Dim v_strMonth As String = ""
        Dim v_strDay As String = ""
        Dim v_objCustom As New clsSWCustom
        Dim v_strPage As String = ""
        Dim v_lngContactID As Int64 = 0
        Dim v_strAgeChecked As String = ""
        Dim v_blnAllOK As Boolean = False
        'If we don't have a UserID entered or the first 2 characters of the UserID are "- " then the person is not wanting to login.
        If Len(Trim(txtUserName.Text)) = 0 Or Left(txtUserName.Text, 2) = "- " Or Len(Trim(txtPassword.Text)) = 0 Or Left(txtPassword.Text, 2) = "- " Then
            lblMsg.Text = "Please enter your UserID/Password."
            lblMsg.Visible = True
        Else
            'Check their Login ID to see if they exist.  If they do, save their ContactID in Session state and head to the page
            Session("InfoPortal") = "true"
            If ValidDonor(txtUserName.Text, txtPassword.Text) Then
                ' if ContactID is a valid member - send to portal...
                Session("LoggedIn") = "true"
                v_strPage = "Donations_Entry.aspx"
                Response.Redirect(v_strPage)
            Else
                lblMsg.Text = "We could not find that UserID/Password"
                lblMsg.ForeColor = Color.Red
                lblMsg.Visible = True
            End If
        End If

    End Sub

    Sub InitializeCommonDB()
        SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack

        sys.objSecurity = New clsSecurity
        sys.objSecurity.objCommonDB = sys.objCommonDB

        'When batch building an app this needs to be set to TRUE.  It keeps multiple connections at bay.
        sys.objCommonDB.ContinuousConnection = False
    End Sub

    Function ValidDonor(ByVal v_strUserID As String, ByVal v_strPW As String) As Boolean
        Dim v_objContacts As CommonDBLayer.Arrayset = Nothing
        Dim v_strSQL As String

        v_strSQL = "Select ContactID, FirstName, LastName from Results_Contacts " & _
                    "where PortalLoginUserName = " & SQLString(v_strUserID) & _
                    " AND PortalLoginPassword = " & SQLString(v_strPW)

        sys.objCommonDB.OpenArraySet(v_strSQL, v_objContacts)
        If Not v_objContacts.EOF Then
            ValidDonor = True
            Session("ContactID") = v_objContacts.Fields("ContactID").Value
            Session("GuestName") = v_objContacts.Fields("FirstName").Value & " " & v_objContacts.Fields("LastName").Value
        Else
            ValidDonor = False
        End If

    End Function

End Class
