' Keeps a page-level name/value collection alive across requests by carrying each entry as a
' numbered field whose value is Name--Value. XForm creates a fresh XSession in OnInit and refills
' it in OnLoad from XSession1, XSession2 and so on, from the query string on first load or the
' posted form on postback. OnPreRender writes it back as hidden fields, and XFormsParameters or
' XRedirect can append it to URLs. clsWhere holds the settings of one filter condition, with
' FieldType folding its stored code into a few categories.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class XForm
    Inherits System.Web.UI.Page

    Public XSession As clsSession

    Protected Overrides Sub OnInit(ByVal e As System.EventArgs)
        XSession = New clsSession
        MyBase.OnInit(e)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Dim iControl As Integer = 1
        Dim FormCollection As String()
        Dim v_strFull As String
        Dim strKey As String
        Dim strVal As String

        If Not IsPostBack Then
            ' Numbering starts at 1 and the loop stops at the first missing number, so a gap drops
            ' every later entry.
            FormCollection = Request.QueryString.GetValues("XSession" & iControl)
        Else
            FormCollection = Request.Form.GetValues("XSession" & iControl)
        End If

        While Not IsNothing(FormCollection)
            v_strFull = FormCollection(0)
            ' Splits at the first --, so Zip--12--34 gives key Zip and value 12--34; an item with
            ' no -- is skipped but numbering still advances, and only the first value of a
            ' repeated field is read.
            If InStr(v_strFull, "--") > 0 Then
                strKey = Mid(v_strFull, 1, InStr(v_strFull, "--") - 1)
                strVal = Mid(v_strFull, InStr(v_strFull, "--") + 2)
                XSession(strKey) = strVal
            End If
            iControl += 1
            If Not IsPostBack Then
                FormCollection = Request.QueryString.GetValues("XSession" & iControl)
            Else
                FormCollection = Request.Form.GetValues("XSession" & iControl)
            End If

        End While
        MyBase.OnLoad(e)

    End Sub

    Protected Overrides Sub OnPreRender(ByVal e As System.EventArgs)
        MyBase.OnPreRender(e)

        Dim iControl As Integer = 1
        ' iControl is always 1, so fields XSession1 to XSessionN are written in collection order,
        ' the numbering OnLoad reads on postback; an empty collection adds none.
        For i As Integer = iControl To XSession.m_colSession.Count
            Dim xC As New HiddenField

            xC.ID = "XSession" & i
            xC.Value = XSession.m_colSession.Item(i).Name & "--" & XSession.m_colSession.Item(i).Value
            Me.Form.Controls.Add(xC)
        Next

    End Sub

    ''' <summary>
    ''' Empties the collection but always restores PropertyRowID; with v_blnClearAll False it also
    ''' keeps Activity and SessionRowID.
    ''' </summary>
    Public Sub ClearSession(ByVal v_blnClearAll As Boolean)

        Dim v_lngPropertyRowID As Long
        Dim v_strActivity As String = ""
        Dim v_lngSessionRowID As Long

        v_lngPropertyRowID = Utility.NC(XSession("PropertyRowID"))

        If Not v_blnClearAll Then
            ' A non-blank ACTIVITY request value wins; Trim of a missing value gives an empty
            ' string, so the stored Activity is used then.
            If Len(Trim(Request.Params("ACTIVITY"))) > 0 Then
                v_strActivity = Request.Params("ACTIVITY")
            Else
                v_strActivity = XSession("Activity")
            End If

            ' Val keeps only the leading number, so 12abc becomes 12 and non-numeric text becomes
            ' 0.
            v_lngSessionRowID = Val(XSession("SessionRowID"))

        End If

        ' Clear all session variables
        XSession.m_colSession.Clear()

        ' Add back PropertyRowID and Activity session variables
        XSession("PropertyRowID") = v_lngPropertyRowID
        If Not v_blnClearAll Then
            XSession("Activity") = v_strActivity
            XSession("SessionRowID") = v_lngSessionRowID
        End If

    End Sub

    Public Function XFormsParameters() As String
        Dim i As Integer
        Dim strXSessionValue As String
        Dim v_strXFormsParameters As String = ""
        Dim v_iRow As Integer = 0

        ' Add Xsession() from saved session collection

        For i = 1 To XSession.m_colSession.Count
            ' Blank values and USERSTRING in any letter case are left out, and v_iRow counts only
            ' what is written, keeping numbers contiguous for OnLoad: Zip 12 34, UserString x and
            ' an empty City give &XSession1=Zip--12+34.
            If Len(Trim(XSession.m_colSession.Item(i).Value)) > 0 Then
                Select Case UCase(XSession.m_colSession.Item(i).Name)
                    Case "USERSTRING"
                        ' dont update this variable
                    Case Else
                        v_iRow = v_iRow + 1

                        ' Values are URL-encoded because the query string is decoded when read
                        ' back; any apostrophe still present after encoding is then removed, so
                        ' such values come back without it.
                        strXSessionValue = Server.UrlEncode(XSession.m_colSession.Item(i).Value)

                        ' issue 3558, dbl apos breaks everything
                        strXSessionValue = Replace(strXSessionValue, "'", "")

                        v_strXFormsParameters = v_strXFormsParameters & _
                            "&XSession" & v_iRow & "=" & _
                            XSession.m_colSession.Item(i).Name & "--" & strXSessionValue
                End Select
            End If
        Next i

        XFormsParameters = v_strXFormsParameters

    End Function

    Public Sub XRedirect(ByVal v_strURL As String, Optional ByVal v_blnEndResponse As Boolean = True)
        '**********************************************************
        ' FUNCTION:   XRedirect
        '
        ' VARIABLES:  v_strURL:         URL
        '             v_blnEndResponse: true/false
        '                               false - proceed with code after response.Redirect
        '
        ' RETURNS:    NONE
        '
        ' PURPOSE:    redirect to new URL and either terminate the current
        '             script or proceed with it after call to Response.Redirect
        '
        '**********************************************************
        Dim iControl As Integer = 0
        Dim strVal As String

        If XSession.m_colSession.Count > 0 Then
            For i As Integer = 1 To XSession.m_colSession.Count
                ' An entry is appended only if its value is non-blank and the URL doesn't already
                ' carry a key of that name after ? or &.
                If Len(Trim(Utility.CC(XSession.m_colSession.Item(i).Value))) > 0 AndAlso InStr(v_strURL, "?" & XSession.m_colSession.Item(i).Name & "=") = 0 AndAlso InStr(v_strURL, "&" & XSession.m_colSession.Item(i).Name & "=") = 0 Then
                    iControl += 1
                    ' Only the first appended entry chooses its separator, ? when the URL has no
                    ' query yet and & otherwise: page.aspx?Zip=1 with Zip 9 and City A B becomes
                    ' page.aspx?Zip=1&XSession1=City--A+B.
                    If iControl = 1 Then
                        If InStr(v_strURL, "?") = 0 Then
                            v_strURL = v_strURL & "?"
                        Else
                            v_strURL = v_strURL & "&"
                        End If
                    Else
                        v_strURL = v_strURL & "&"
                    End If

                    strVal = Server.UrlEncode(XSession.m_colSession.Item(i).Value)
                    strVal = Replace(strVal, "'", "")
                    v_strURL = v_strURL & "XSession" & iControl & "=" & XSession.m_colSession.Item(i).Name & "--" & strVal
                End If
            Next
        End If

        ' With v_blnEndResponse True, page code after this call doesn't run.
        Response.Redirect(v_strURL, v_blnEndResponse)

    End Sub

End Class


Public Class clsWhere

    ' Type property backing value
    Public m_strFieldType As String

    ' Public variables
    Public FieldID As Long
    Public FieldName As String
    Public Operation As String
    Public [Operator] As String
    Public Value As Object
    Public BeginGroup As Boolean
    Public EndGroup As Boolean
    Public CheckType As String
    Public CurrDatePlus As Boolean
    Public DateType As String

    ''' <summary>
    ''' N, S and A read as N, D and B stay as they are, and anything else, including the empty
    ''' default from New, reads as C; m_strFieldType keeps the raw code as set.
    ''' </summary>
    Public Property FieldType() As String
        Get
            Select Case m_strFieldType
                Case "N", "S", "A"
                    FieldType = "N"
                Case "D"
                    FieldType = "D"
                Case "B"
                    FieldType = "B"
                Case Else
                    FieldType = "C"
            End Select
        End Get
        Set(ByVal Value As String)
            m_strFieldType = Value
        End Set
    End Property

    Public Sub New()
        CurrDatePlus = False
        FieldID = 0
        FieldType = ""
        FieldName = ""
        Operation = ""
        [Operator] = ""
        ' Value starts as an empty string rather than Nothing.
        Value = ""
        BeginGroup = False
        EndGroup = False
        CheckType = "N"
        DateType = ""
    End Sub

End Class
