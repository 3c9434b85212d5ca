' Carries a page-level set of name/value entries from one request to the next without server
' state. XForm rebuilds the entries from numbered XS1, XS2… values: the query string on first
' load, or posted hidden fields on postback. Pages read and change the entries through XSession,
' and OnPreRender writes them back out as hidden fields. XFormsParameters and XRedirect turn the
' same entries into XS<n>=Name--Value query parameters, which the next page's OnLoad reads back.
' SVFile holds file details, and BaseItem gives derived items parse helpers that return Nothing
' for unparsable values.
Imports CommonDBLayer.clsCommonDBLayer
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Math
Imports Newtonsoft.Json
Imports XForm
Imports System.Web
Imports System.Xml.Linq

Public Class XForm
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Created fresh in OnInit, so it is empty until OnLoad fills it from the request.
    ''' </summary>
    Public XSession As clsSession

    Protected Overrides Sub OnPreInit(ByVal e As System.EventArgs)
        MyBase.OnPreInit(e)
    End Sub

    Protected Overrides Sub OnInit(ByVal e As System.EventArgs)
        XSession = New clsSession
        MyBase.OnInit(e)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Dim I As Integer = 1
        Dim Token() As String
        ' A first load reads XS<n> from the query string, as built by XRedirect or
        ' XFormsParameters. A postback reads the hidden fields that OnPreRender wrote, which come
        ' back under the ctl00$ prefix.
        If Not IsPostBack Then
            Token = Request.QueryString.GetValues("XS" & I)
        Else
            Token = Request.Form.GetValues("ctl00$XS" & I)
        End If
        ' Indices are tried from 1 upward, and the loop stops at the first missing one, so a gap
        ' such as XS1, XS3 drops every entry after it.
        While Not IsNothing(Token)
            Dim Data As String = Token(0)
            ' Splits on the first "--", so "Mode--A--B" gives key Mode and value A--B. Values may
            ' contain "--" but keys cannot, and entries without it are ignored.
            If Len(Trim(Data)) > 0 AndAlso InStr(Data, "--") > 0 Then
                Dim K As String = Mid(Data, 1, InStr(Data, "--") - 1)
                Dim V As String = Mid(Data, InStr(Data, "--") + 2)
                XSession(K) = V
            End If
            I += 1
            If Not IsPostBack Then
                Token = Request.QueryString.GetValues("XS" & I)
            Else
                Token = Request.Form.GetValues("ctl00$XS" & I)
            End If
        End While
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnPreRender(ByVal e As System.EventArgs)
        MyBase.OnPreRender(e)
        ' Runs after the page events, so changes made to XSession during them are written out.
        ' Numbering starts again at 1, as OnLoad expects.
        For I As Integer = 1 To XSession.m_colSession.Count
            Dim Sess As HiddenField = New HiddenField
            Sess.ID = "XS" & I
            Sess.Value = XSession.m_colSession(I).Name & "--" & XSession.m_colSession(I).Value
            Form.Controls.Add(Sess)
        Next
    End Sub

    ''' <summary>
    ''' PropertyRowID always survives the clear. When v_blnClearAll is False, Activity and
    ''' SessionRowID also survive; Activity is taken from the ACTIVITY request parameter if it is
    ''' non-blank, else from the stored value.
    ''' </summary>
    Public Sub ClearSession(ByVal v_blnClearAll As Boolean)
        Dim lngPropertyID As Long = NC(XSession("PropertyRowID"))
        Dim strActivity As String = ""
        Dim lngSessionRowID As Long

        If Not v_blnClearAll Then
            If Len(Trim(Request.Params("ACTIVITY"))) > 0 Then
                strActivity = Request.Params("ACTIVITY")
            Else
                strActivity = XSession("Activity")
            End If

            lngSessionRowID = Val(XSession("SessionRowID"))
        End If

        XSession.m_colSession.Clear()

        XSession("PropertyRowID") = lngPropertyID

        If Not v_blnClearAll Then
            XSession("Activity") = strActivity
            XSession("SessionRowID") = lngSessionRowID
        End If
    End Sub

    ''' <summary>
    ''' Leaves out entries with blank values and any entry named USERSTRING in any letter case, then
    ''' numbers the rest from 1. For A=1, UserString=x and B="", the result is "&amp;XS1=A--1". Only
    ''' values are URL-encoded, and the leading &amp; means the text is appended to an existing
    ''' query.
    ''' </summary>
    Public Function XFormsParameters() As String
        Dim strParams As String = ""
        Dim X As Integer
        Dim lngSQLParams As Integer = 0
        For X = 1 To XSession.m_colSession.Count
            If Len(Trim(XSession.m_colSession(X).Value)) > 0 Then
                If UCase(XSession.m_colSession(X).Name) <> "USERSTRING" Then
                    lngSQLParams += 1
                    Dim SS As String = Server.UrlEncode(XSession.m_colSession(X).Value)
                    strParams += "&XS" & lngSQLParams & "=" & XSession.m_colSession(X).Name & "--" & SS
                End If
            End If
        Next
        Return strParams
    End Function

    Public ReadOnly Property XSessionID() As String
        Get
            ' On first use, stores a 14-digit yyyyMMddHHmmss timestamp. It then travels with the
            ' other entries, so the same ID persists across pages.
            If Len(Trim(XSession("SessionID"))) = 0 Then
                XSession("SessionID") = Format(Now(), "yyyyMMddHHmmss")
            End If
            Return XSession("SessionID")
        End Get
    End Property

    ''' <summary>
    ''' Entries already present in the URL as ?Name= or &amp;Name= are not added again. For
    ''' "p.aspx?Id=5" with entries Id=5 and Mode=Edit, the target becomes
    ''' "p.aspx?Id=5&amp;XS1=Mode--Edit". The first added entry uses ? only when the URL has none.
    ''' </summary>
    Public Sub XRedirect(ByVal v_strURL As String, Optional ByVal v_blnEndResponse As Boolean = True)
        Dim lngSQLParams As Integer = 0
        If XSession.m_colSession.Count > 0 Then
            For X As Integer = 1 To XSession.m_colSession.Count
                If Len(Trim(CC(XSession.m_colSession(X).Value))) > 0 Then
                    If InStr(v_strURL, "?" & XSession.m_colSession(X).Name & "=") = 0 Then
                        If InStr(v_strURL, "&" & XSession.m_colSession(X).Name & "=") = 0 Then
                            lngSQLParams += 1
                            If lngSQLParams = 1 Then
                                If InStr(v_strURL, "?") = 0 Then
                                    v_strURL += "?"
                                Else
                                    v_strURL += "&"
                                End If
                            Else
                                v_strURL += "&"
                            End If
                            Dim SS As String = Server.UrlEncode(XSession.m_colSession(X).Value)
                            v_strURL += "XS" & lngSQLParams & "=" & XSession.m_colSession(X).Name & "--" & SS
                        End If
                    End If
                End If
            Next
        End If
        Response.Redirect(v_strURL, v_blnEndResponse)
    End Sub

End Class

Public Class SVFile
    Public Property Name As String
    Public Property Description As String
    Public Property Size As String
    Public Property CreatedOn As String
    Public Property DownloadUri As String
    Public Property DavUri As String
    Public Sub New(strName As String, strDescription As String, strSize As String, strCreatedOn As String, strDownloadUri As String, strDavUri As String)
        Me.Name = strName
        Me.Description = strDescription
        Me.Size = strSize
        Me.CreatedOn = strCreatedOn
        Me.DownloadUri = strDownloadUri
        Me.DavUri = strDavUri
    End Sub
End Class


''' <summary>
''' The parse helpers call item.ToString(), so a Nothing item throws, while DBNull or unparsable
''' text yields Nothing for dates and integers.
''' </summary>
<Serializable>
Public Class BaseItem
    Protected Sub New()
    End Sub
    Protected Shared Function LoadDate(ByVal item As Object) As Nullable(Of DateTime)
        Dim date1 As DateTime
        If Not DateTime.TryParse(item.ToString(), date1) Then
            Return Nothing
        End If
        Return date1
    End Function
    Protected Shared Function LoadInteger(ByVal item As Object) As Nullable(Of Integer)
        Dim number1 As Integer
        If Not Integer.TryParse(item.ToString(), number1) Then
            Return Nothing
        End If
        Return number1
    End Function
    Protected Shared Function LoadString(ByVal item As Object) As String
        Return item.ToString()
    End Function

End Class
