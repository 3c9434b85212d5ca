Imports System.Web
Imports System.Web.Services
Imports System
Imports System.Web.Mail
Imports System.Xml
Imports System.ComponentModel.Design
Imports System.Drawing.Color
Imports CommonSystem
Imports ElriVia.ValroRixImportExport

<WebService(Namespace:="http://tempuri.org/ElriVia/ResultsQuickAdd")> _
Public Class ResultsQuickAdd
    Inherits System.Web.Services.WebService
#Region " Web Services Designer Generated Code "
    'CODEGEN: This procedure is required by the Web Services Designer
    'Do not modify it using the code editor.
    Sub New()
        MyBase.New()
        'This call is required by the Web Services Designer.
        InitializeComponent()
        'Add your own initialization code after the InitializeComponent() call

    End Sub

    'Required by the Web Services Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'CODEGEN: This procedure is required by the Web Services Designer
        'Do not modify it using the code editor.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    Private Sys As clsSystem

    ''' <summary>
    ''' Returns 0 on success or -1 when the credentials cannot be decrypted or the user fails
    ''' validation. Otherwise it returns whatever the matching add call gives back.
    ''' </summary>
    <WebMethod()> Public Function AddToResults(ByVal UserName As String _
                                            , ByVal UserPW As String _
                                            , ByVal MsgXML As XmlDocument _
                                            , ByRef iType As Integer) As Integer
        '   Result codes  0 = Success
        '                 -1 = authorization error
        Dim Result As Integer = 0
        With New clsAuthenticate  'Encapsulated all the DB interaction to speed up the DB connection time
            Dim iUserName As String = ""
            Dim iUserPW As String = ""
            ' A decryption failure returns -1 at once, before the system object is set up or
            ' the database is touched.
            Try
                iUserName = Utility.xx_uncryptHigh(UserName)
                iUserPW = Utility.xx_uncryptHigh(UserPW)
            Catch exx As Exception
                Result = -1
                Return Result
            End Try

            If .WSSetSys(Sys) Then
                ' From here on UserName holds the decrypted, proper-cased name, and the item
                ' is stored under that name. ProperUserID gets the decrypted name as it was.
                UserName = ResultsCommon.ProperCase(iUserName)
                Sys.objSecurity.ProperUserID = iUserName
                ' The user must pass validation before anything is imported.
                If SecurityHTML.ValidUser(Sys, iUserName, iUserPW, "", "") = False Then
                    Result = -1
                Else
                    With New clsImportExport
                        ' iType selects the item kind: 0 is e-mail, 1 is calendar and 2 is
                        ' contact.
                        Select Case iType
                            Case 0  'Email
                                Result = .AddEmail(Sys, UserName, MsgXML)
                            Case 1  'Calendar
                                Result = .AddCalendar(Sys, UserName, MsgXML)
                            Case 2  'Contact
                                Result = .AddContact(Sys, UserName, MsgXML)
                        End Select
                    End With
                End If
            End If
        End With
        Return Result
    End Function


End Class
