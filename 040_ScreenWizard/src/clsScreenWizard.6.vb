' Shared clsScreenWizard helpers for web screens: one resets a table's search state, the other
' builds styled HTML label markup. BlankSearchCondition blanks each SEARCH value and, outside
' Windows forms, the session's stored where and from query text. BuildFontForLabel turns colour,
' size and style flags into an inline CSS label.
Imports System
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Drawing
Imports System.Math
Imports CommonSystem
Imports CommonDBLayer

Partial Public Class clsScreenWizard

#Region "HTML Functions Class Wide"

  Private Sub BlankSearchCondition(ByRef Sys As clsSystem, ByRef arrSearch As Object, ByVal v_lngTableNumber As Long)

    Dim lngColNumber As Integer

    ' One SEARCH value is cleared per array element, so a three-element array clears SEARCH0 to
    ' SEARCH2.
    For lngColNumber = 0 To UBound(arrSearch)
      SetCgiValue(Sys, "SEARCH" & lngColNumber, "")
    Next

    ' The converted number keys the session entries; the parameter is ByVal, so the caller's value
    ' stays unchanged.
    v_lngTableNumber = ConvertTableNumber(v_lngTableNumber, m_strFlags)

    'Remove the Where and From Queries
    If Not Sys.IsWindowsForm Then
      ' Keys join a prefix and the number, so table 5 uses QBWhere5 and QBFrom5.
      Sys.WebParent.XSession.Value("QBWhere" & v_lngTableNumber) = ""
      Sys.WebParent.XSession.Value("QBFrom" & v_lngTableNumber) = ""
    End If


  End Sub

#End Region

#Region "HTML Formatting Functions Class Wide"

  Private Function BuildFontForLabel(ByVal v_strLabel As String, ByVal v_strItalic As String, ByVal v_strBold As String, ByVal v_intFontSize As Integer, ByVal v_strFontName As String, ByVal v_blnFieldRequired As Boolean, ByRef v_clrFontColor As Color, Optional ByVal v_blnMultiLine As Boolean = False, Optional ByVal v_strID As String = "", Optional ByVal v_strTitle As String = "") As String

    Dim strRet As String
    Dim strStyle As String = ""
    Dim strFontName As String = ""
    Dim strComposedFontColor As String
    Dim fntSize As Integer

    'Labels of required fields are shown in red
    If m_blnRedForRequired = True And v_blnFieldRequired Then
      strStyle = strStyle & "color:#FF0000; "
    Else
      strComposedFontColor = " color=""" & ColorTranslator.ToHtml(v_clrFontColor) & """"
      strStyle = strStyle & "color:" & ColorTranslator.ToHtml(v_clrFontColor) & "; "
    End If

    strFontName = IIf(Len(v_strFontName) > 0, v_strFontName, "sans-serif")
    fntSize = IIf(v_intFontSize > 0, HTMLFontSize(v_intFontSize), 1)

    ' A size of zero or less falls back to 8pt; a size of 10 gives "font-size: 10pt;".
    strStyle = strStyle & "font-family: sans-serif,serif,arial; font-size: " & IIf(v_intFontSize > 0, v_intFontSize, 8) & "pt; "

    ' Only an exact "Y" turns on italic or bold, so "y" or "Yes" leave the style unchanged.
    If v_strItalic = "Y" Then
      strStyle = strStyle & "font-style: italic; "
    End If
    If v_strBold = "Y" Then
      strStyle = strStyle & "font-weight: bold; "
    End If

    ' The id and title attributes appear only when their text is non-blank after trimming, and
    ' nowrap is added unless multi-line is requested.
    strRet = "" & _
        "<label " & _
         IIf(Len(Trim(v_strID)) > 0, "id=""" & v_strID & """", "") & " " & _
         IIf(Len(Trim(v_strTitle)) > 0, "title=""" & v_strTitle & """", "") & _
         " style=""" & _
          IIf(v_blnMultiLine = False, "white-space: nowrap; ", "") & _
          strStyle & """>" & _
          v_strLabel & _
        "</label>" & _
        ""

    Return strRet

  End Function

#End Region

End Class
