''' <summary>
''' Provides shared helpers for the screen code: HTML and JavaScript generation for date pickers,
''' numeric and string coercion, two-dimensional array row edits and sorting, several paired text
''' encode and decode routines, and database-specific SQL literal building. The pACCESS, pORACLE and
''' pSQLSERVER codes pick the SQL dialect in WF, WF2 and SQLDate, which then hands off to
''' AccessDate, ORADate or SQLServerDate. BuildDateControl emits select lists whose calendar link
''' calls SWGetDate, so a page using it must also contain the script from AddDateScript, built with
''' the same form name. Several routines lean on each other: BuildDateControl uses IsEmptyDate and
''' PadLeft, PadLeft uses MyString, and Twips2Pixel uses NC.
''' </summary>
Module Utility
    ''' <summary>
    ''' Database type codes passed as intDBType. WF, WF2 and SQLDate compare against them, and any
    ''' other value falls through to their default branches.
    ''' </summary>
    Public Const pACCESS As Int32 = 0
    Public Const pORACLE As Int32 = 1
    Public Const pSQLSERVER As Int32 = 2

#Region " Dates "
    ''' <summary>
    ''' Builds the client-side script block that date controls on the page need. It loads four
    ''' helper scripts from v_strServerName &amp; "assets/", so v_strServerName must end with a path
    ''' separator. It defines the calendar popup callbacks and the day-list trimming functions.
    ''' v_strFormName is placed directly into the script to locate the form and must match the form
    ''' name given to BuildDateControl.
    ''' </summary>
    Public Function AddDateScript( _
  ByRef Sys As CommonSystem.clsSystem, _
  ByVal v_strServerName As String, _
  Optional ByVal v_blnFromSW As Boolean = False, _
  Optional ByVal v_strReturnScript As String = "", _
  Optional ByVal v_strFormName As String = "Form1") As String

        Dim strScript As String
        ' Popup flow for separate year, month and day selects. SWGetDate stores the three controls
        ' and an optional follow-up script in page globals, registers SetDate as the calendar's
        ' return function, seeds the calendar from the current selections (or today if any is 0 or
        ' blank), and opens it at the named anchor. SetDate writes the picked y, m and d back and
        ' runs the follow-up script if one was given. The form is looked up by name in a different
        ' way depending on whether the browser reports itself as Netscape.
        strScript = _
         "" & _
         "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/AnchorPosition.js""></SCRIPT>" & vbCr & _
         "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/PopupWindow.js""></SCRIPT>" & vbCr & _
         "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/CalendarPopup.js""></SCRIPT>" & vbCr & _
         "<SCRIPT LANGUAGE=""JavaScript"" SRC=""" & v_strServerName & "assets/DateScripts.js""></SCRIPT>" & vbCr & _
         "<SCRIPT LANGUAGE=""JavaScript"">" & vbCr & _
         "var cal = new CalendarPopup();" & vbCr & _
         "var m_ctlYear;" & vbCr & _
         "var m_ctlMonth;" & vbCr & _
         "var m_ctlDay;" & vbCr & _
         "var m_ctlDate;" & vbCr & _
         "var m_strReturnScript;" & vbCr & _
         "var theform;" & vbCr & _
         "	if (window.navigator.appName.toLowerCase().indexOf(""netscape"") > -1) {" & vbCr & _
         "		theform = document.forms[""" & v_strFormName & """];" & vbCr & _
         "	}" & vbCr & _
         "	else {" & vbCr & _
         "		theform = document." & v_strFormName & ";" & vbCr & _
         "		}" & vbCr & _
         "function SetInitDate()" & vbCr & _
         "{" & vbCr & _
         "	var today;" & vbCr & _
         "	if (m_ctlYear.value > 0 && m_ctlMonth.value > 0 && m_ctlDay.value > 0) {" & vbCr & _
         "   today = new Date(m_ctlYear.value,m_ctlMonth.value-1,m_ctlDay.value); }" & vbCr & _
         "	else {" & vbCr & _
         "	  today = new Date(); }" & vbCr & _
         "	cal.currentDate = today;" & vbCr & _
         "}" & vbCr & _
         "function SetDate(y,m,d)" & vbCr & _
         "{" & vbCr & _
         "m_ctlYear.value = y;" & vbCr & _
         "m_ctlMonth.value = m;" & vbCr & _
         "m_ctlDay.value = d;" & vbCr & _
         "if (m_strReturnScript.length>0) window.execScript(m_strReturnScript);" & vbCr & _
         "}" & vbCr & _
         "function SWGetDate(v_ctlYear, v_ctlMonth, v_ctlDay, v_strName, v_strReturnScript)" & vbCr & _
         "{" & vbCr & _
         "	   m_ctlYear=v_ctlYear;" & vbCr & _
         "	   m_ctlMonth=v_ctlMonth;" & vbCr & _
         "	   m_ctlDay=v_ctlDay;" & vbCr & _
         "     m_strReturnScript=v_strReturnScript;" & vbCr & _
         "	   cal.setReturnFunction('SetDate');" & vbCr & _
         "	   SetInitDate();" & vbCr & _
         "    cal.showCalendar(v_strName);" & vbCr & _
         "    return false;" & vbCr & _
         "}"

        ' Popup flow for a single text box holding month/day/year. getDateObject splits on the
        ' separator with month first, then day, then takes four year characters; for example
        ' "03/07/2021" gives month 3, day 7 and the four-digit year. SetInitDate2 uses that only
        ' when validDate accepts the text, which is defined in the loaded assets. SetDate2
        ' zero-pads month and day below 10, so a pick of March 7 is written as "03/07/" followed
        ' by the year.
        strScript = strScript & vbCr & _
         "function getDateObject(dateString,dateSeperator)" & vbCr & _
         "{ " & vbCr & _
         "  var curValue=dateString; " & vbCr & _
         "  var sepChar=dateSeperator; " & vbCr & _
         "  var curPos=0; " & vbCr & _
         "  var cDate,cMonth,cYear; " & vbCr & vbCr & _
         "  //extract mont portion " & vbCr & _
         "  curPos=dateString.indexOf(sepChar); " & vbCr & _
         "  cMonth=dateString.substring(0,curPos); " & vbCr & vbCr & _
         "  //extract day portion " & vbCr & _
         "  endPos=dateString.indexOf(sepChar,curPos+1); " & vbCr & _
         "  cDate=dateString.substring(curPos+1,endPos); " & vbCr & vbCr & _
         "  //extract year portion " & vbCr & _
         "  curPos=endPos; " & vbCr & _
         "  endPos=curPos+5; " & vbCr & _
         "  cYear=curValue.substring(curPos+1,endPos); " & vbCr & vbCr & _
         "  //Create Date Object " & vbCr & _
         "  dtObject=new Date(cYear,cMonth-1,cDate); " & vbCr & _
         "  return dtObject; " & vbCr & _
         "} " & vbCr & _
         "function SetInitDate2()" & vbCr & _
         "{" & vbCr & _
         "  if (validDate(m_ctlDate.value,'U','A')) {" & _
         "    today = getDateObject(m_ctlDate.value,'/');}" & vbCr & _
         "  else {" & _
         "	  today = new Date(); }" & vbCr & _
         "  cal.currentDate = today;" & vbCr & _
         "}" & vbCr & _
         "function SetDate2(y,m,d)" & vbCr & _
         "{" & vbCr & _
         "  if (m <= 9) {m = '0' + m}" & vbCr & _
         "  if (d <= 9) {d = '0' + d}" & vbCr & _
            "m_ctlDate.value = m + '/' + d + '/' + y;" & vbCr & _
            "if (m_strReturnScript.length>0) window.execScript(m_strReturnScript);" & vbCr & _
            "}" & vbCr & _
            "function SWGetDate2(v_ctlDate, v_strName, v_strReturnScript)" & vbCr & _
            "{" & vbCr & _
            "	   m_ctlDate=v_ctlDate;" & vbCr & _
            "     m_strReturnScript=v_strReturnScript;" & vbCr & _
            "	   cal.setReturnFunction('SetDate2');" & vbCr & _
            "	   SetInitDate2();" & vbCr & _
            "    cal.showCalendar(v_strName);" & vbCr & _
            "    return false;" & vbCr & _
            "}" & vbCr

        ' Trims a day select to the length of the chosen month. LengthOfMonth takes a one-based
        ' month M, builds the first of the following month (JavaScript months are zero-based),
        ' then setDate(0) steps back to the last day of M. For Y=2024 and M=2 that is March 1,
        ' then February 29, giving 29. MonLen removes day options past that count into D_Opt and
        ' restores them when a longer month is chosen, clamping the selection to the last valid
        ' day. The Empty variants put a blank option with value 0 first in each list. Because of
        ' that blank, Mo.selectedIndex already equals the month number, and one is added to allow
        ' for the blank day entry.
        strScript = strScript & _
         "var D_Opt = new Array() // 29..31" & vbCr & _
         "function LengthOfMonth(Y, M) { // M=1..12 // OK in NS4? Mac?" & vbCr & _
         "  with (new Date(Y,M,1,12)) { setDate(0) ; return getDate() } }" & vbCr & _
         "function MonLen(Yr, Mo, Dy) { var Dol, K, DiM, NsI" & vbCr & _
         "  DiM = LengthOfMonth(+Yr.options[Yr.selectedIndex].text," & vbCr & _
         "    Mo.selectedIndex+1)" & vbCr & _
         "    Dol = Dy.options.length" & vbCr & _
         "  if ( (NsI = Dy.selectedIndex) >= DiM ) NsI = DiM-1" & vbCr & _
         "  for (K=Dol   ; K >DiM ; K--)" & vbCr & _
         "    { D_Opt[K] = Dy.options[K-1] ; Dy.options[K-1] = null }" & vbCr & _
         "  for (K=Dol+1 ; K<=DiM ; K++)   Dy.options[K-1] = D_Opt[K]" & vbCr & _
         "  Dy.selectedIndex = NsI }" & vbCr & _
         "function InitYMDselector(Yr, Mo, Dy, Anni, Base) { var J" & vbCr & _
         "  var l_intYear, l_intMonth, l_intDay" & vbCr & _
         "  l_intYear = Yr.selectedIndex;" & vbCr & _
         "  l_intMonth = Mo.selectedIndex;" & vbCr & _
         "  l_intDay = Dy.selectedIndex;" & vbCr & _
         "  Mon3 = [""Jan"", ""Feb"", ""Mar"", ""Apr"", ""May"", ""Jun""," & vbCr & _
         "          ""Jul"", ""Aug"", ""Sep"", ""Oct"", ""Nov"", ""Dec""]" & vbCr & _
         "  if (!Base) Base = new Date().getFullYear()" & vbCr & _
         "  for (J=0; J<Anni; J++) {Yr.options[J] = new Option(Base+J); Yr.options[J].value = Base+J;}" & vbCr & _
         "  for (J=0; J<12 ; J++) {Mo.options[J] = new Option(Mon3[J]); Mo.options[J].value = J+1;}" & vbCr & _
         "  for (J=0; J<31 ; J++) {Dy.options[J] = new Option(J+1); Dy.options[J].value = J+1;}" & vbCr & _
         "  Yr.selectedIndex = l_intYear;" & vbCr & _
         "  Mo.selectedIndex = l_intMonth;" & vbCr & _
         "  Dy.selectedIndex = l_intDay;" & vbCr & _
         "  MonLen(Yr, Mo, Dy) }" & vbCr & _
         "function MonLenEmpty(Yr, Mo, Dy) { " & vbCr & _
         "  var Dol, K, DiM, NsI;" & vbCr & _
         "  DiM = LengthOfMonth(+Yr.options[Yr.selectedIndex].text, Mo.selectedIndex)+1;" & vbCr & _
         "  Dol = Dy.options.length" & vbCr & _
         "  if ( (NsI = Dy.selectedIndex) >= DiM ) NsI = DiM-1;" & vbCr & _
         "  for (K=Dol   ; K >DiM ; K--)" & vbCr & _
         "    { D_Opt[K] = Dy.options[K-1] ; Dy.options[K-1] = null }" & vbCr & _
         "  for (K=Dol+1 ; K<=DiM ; K++)   Dy.options[K-1] = D_Opt[K]" & vbCr & _
         "  Dy.selectedIndex = NsI }" & vbCr & _
         "function InitYMDselectorEmpty(Yr, Mo, Dy, Anni, Base) { var J" & vbCr & _
         "  var l_intYear, l_intMonth, l_intDay" & vbCr & _
         "  l_intYear = Yr.selectedIndex;" & vbCr & _
         "  l_intMonth = Mo.selectedIndex;" & vbCr & _
         "  l_intDay = Dy.selectedIndex;" & vbCr & _
         "  Mon3 = [""Jan"", ""Feb"", ""Mar"", ""Apr"", ""May"", ""Jun""," & vbCr & _
         "          ""Jul"", ""Aug"", ""Sep"", ""Oct"", ""Nov"", ""Dec""]" & vbCr & _
         "  if (!Base) Base = new Date().getFullYear()" & vbCr & _
         "  Yr.options[0] = new Option(""""); Yr.options[0].value = 0;" & vbCr & _
         "  for (J=1; J<=Anni; J++) {Yr.options[J] = new Option(Base+J-1);" & _
         " Yr.options[J].value = Base+J-1;}" & vbCr & _
         "  Mo.options[0] = new Option(""""); Mo.options[0].value = 0;" & vbCr & _
         "  for (J=1; J<=12 ; J++) {Mo.options[J] = new Option(Mon3[J-1]);" & _
         " Mo.options[J].value = J;}" & vbCr & _
         "  Dy.options[0] = new Option(""""); Dy.options[0].value = 0;" & vbCr & _
         "  for (J=1; J<=31 ; J++) {Dy.options[J] = new Option(J);" & _
         " Dy.options[J].value = J;}" & vbCr & _
         "  Yr.selectedIndex = l_intYear;" & vbCr & _
         "  Mo.selectedIndex = l_intMonth;" & vbCr & _
         "  Dy.selectedIndex = l_intDay;" & vbCr & _
         "  MonLenEmpty(Yr, Mo, Dy) }" & vbCr & _
         "</SCRIPT>" & vbCr

        ' The returned markup is meant to go into the page once, ahead of any control that calls
        ' SWGetDate or SWGetDate2.
        Return strScript
    End Function
    ''' <summary>
    ''' Converts twips to pixels at 15 twips per pixel, rounding to the nearest whole pixel. For
    ''' example, 1440 gives 96 and 20 gives 1. A non-numeric input becomes 0 through NC.
    ''' </summary>
    Public Function Twips2Pixel(ByVal varNumeric) As Long
        Return CLng(Math.Round(NC(varNumeric) / 15, 0))
    End Function
    ''' <summary>
    ''' The inverse of Twips2Pixel at 15 twips per pixel, with no rounding; 96 gives 1440.
    ''' </summary>
    Public Function Pixel2Twips(ByVal varNumeric) As Long
        Return varNumeric * 15
    End Function
    ''' <summary>
    ''' Renders a date entry as HTML select lists named SW&lt;row&gt;M, SW&lt;row&gt;D,
    ''' SW&lt;row&gt;Y, and optionally SW&lt;row&gt;H, SW&lt;row&gt;N and SW&lt;row&gt;P for hour,
    ''' minute and AM/PM. The form post can then rebuild the value from those names. Every list gets
    ''' the same style, tab index and tooltip. A calendar link is appended that relies on the script
    ''' from AddDateScript.
    ''' </summary>
    Public Function BuildDateControl( _
        ByVal v_strServerName As String, _
        ByVal v_strFormName As String, _
        ByVal v_intRow As Integer, _
        ByVal v_strFont As String, _
        ByVal v_intTabIndex As Integer, _
        ByVal v_varValue As Object, _
        Optional ByVal v_blnNoDay As Boolean = False, _
        Optional ByVal v_blnInclTime As Boolean = False, _
        Optional ByVal v_blnUseAMPM As Boolean = False, _
        Optional ByVal v_strToolTip As String = "" _
        ) As String
        Dim l_strCtrl As String
        Dim l_intDay As Integer
        Dim l_intMonth As Integer
        Dim l_intYear As Integer
        Dim curRow As Integer
        Dim l_strMons(12) As String
        Dim l_intHour As Integer
        Dim l_intMinute As Integer
        Dim l_strClock As String = ""

        l_intDay = 0
        l_intMonth = 0
        l_intYear = 0

        l_strMons(1) = "January"
        l_strMons(2) = "February"
        l_strMons(3) = "March"
        l_strMons(4) = "April"
        l_strMons(5) = "May"
        l_strMons(6) = "June"
        l_strMons(7) = "July"
        l_strMons(8) = "August"
        l_strMons(9) = "September"
        l_strMons(10) = "October"
        l_strMons(11) = "November"
        l_strMons(12) = "December"

        ' An empty date leaves day, month and year at 0, which makes each list select its leading
        ' blank option; hour and minute then stay at their default of 0.
        If Not IsEmptyDate(v_varValue) Then
            l_intDay = Microsoft.VisualBasic.Day(v_varValue)
            l_intMonth = Month(v_varValue)
            l_intYear = Year(v_varValue)
            If v_blnInclTime Then
                l_intHour = Hour(v_varValue)
                l_intMinute = Minute(v_varValue)
            End If
        End If
        l_strCtrl = ""

        l_strCtrl = l_strCtrl & _
        "<select size=""1"" name=""SW" & v_intRow & "M"" style=""" & v_strFont & """" & _
        " tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>"
        ' Each list starts with a blank entry whose value is 0, so a submitted 0 means no choice
        ' was made.
        l_strCtrl = l_strCtrl & _
        "<option value=""0""" & IIf(l_intMonth = 0, " selected", "") & "> </option>" & vbCr
        For curRow = 1 To 12
            l_strCtrl = l_strCtrl & _
            "<option value=""" & curRow & """" & IIf(curRow = l_intMonth, " selected", "") & _
            ">" & l_strMons(curRow) & "</option>" & vbCr
        Next
        l_strCtrl = l_strCtrl & "</select>"

        If Not v_blnNoDay Then

            l_strCtrl = l_strCtrl & _
            "<select size=""1"" name=""SW" & v_intRow & "D"" style=""" & v_strFont & """" & _
            " tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
            l_strCtrl = l_strCtrl & _
            "<option value=""0""" & IIf(l_intDay = 0, " selected", "") & "> </option>" & vbCr
            For curRow = 1 To 31
                l_strCtrl = l_strCtrl & _
                "<option value=""" & curRow & """" & IIf(curRow = l_intDay, " selected", "") & _
                ">" & PadLeft(curRow, 2, "0") & "</option>" & vbCr
            Next
            l_strCtrl = l_strCtrl & "</select>"

        End If

        l_strCtrl = l_strCtrl & _
        "<select size=""1"" name=""SW" & v_intRow & "Y"" style=""" & v_strFont & """" & _
        " tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
        l_strCtrl = l_strCtrl & _
        "<option value=""0""" & IIf(l_intYear = 0, " selected", "") & "> </option>" & vbCr
        ' The year list is fixed to 1900 through 2050. A stored year outside that range leaves
        ' only the blank entry selected.
        For curRow = 1900 To 2050
            l_strCtrl = l_strCtrl & _
            "<option value=""" & curRow & """" & IIf(curRow = l_intYear, " selected", "") & _
            ">" & curRow & "</option>" & vbCr
        Next
        l_strCtrl = l_strCtrl & "</select>"

        If v_blnInclTime Then
            l_strCtrl = l_strCtrl & "&nbsp;&nbsp;"
            Dim l_intHoursToList As Integer = 23
            Dim l_intBase As Integer = 0
            ' In AM/PM mode hours are listed 1 to 12 and the stored 24-hour value is folded into
            ' that range. Hour 0 becomes 12 AM, 12 stays 12 PM, and 15 becomes 3 PM. In 24-hour
            ' mode the list runs 0 to 23.
            If v_blnUseAMPM Then
                l_intHoursToList = 12
                l_intBase = 1
                l_strClock = "AM"
                If l_intHour = 0 Then
                    l_intHour = 12
                Else
                    If l_intHour >= 12 Then
                        l_strClock = "PM"
                        If l_intHour >= 13 Then
                            l_intHour = l_intHour - 12
                        End If
                    End If
                End If
            End If
            l_strCtrl = l_strCtrl & _
            "<select size=""1"" name=""SW" & v_intRow & "H"" style=""" & v_strFont & """" & _
            " tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
            l_strCtrl = l_strCtrl & _
            "<option value=""0""" & IIf(l_intHour = 0, " selected", "") & "> </option>" & vbCr
            ' Hour options are zero-padded to two digits by PadLeft, so hour 3 shows as "03" with
            ' value 3.
            For curRow = l_intBase To l_intHoursToList
                l_strCtrl = l_strCtrl & _
                "<option value=""" & curRow & """" & IIf(curRow = l_intHour, " selected", "") & _
                ">" & PadLeft(curRow, 2, "0") & "</option>" & vbCr
            Next
            l_strCtrl = l_strCtrl & "</select>"

            l_strCtrl = l_strCtrl & _
                "&nbsp;:&nbsp;"

            l_strCtrl = l_strCtrl & _
            "<select size=""1"" name=""SW" & v_intRow & "N"" style=""" & v_strFont & """" & _
            " tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
            l_strCtrl = l_strCtrl & _
            "<option value=""0""" & IIf(l_intMinute = 0, " selected", "") & "> </option>" & vbCr
            For curRow = 0 To 59
                l_strCtrl = l_strCtrl & _
                "<option value=""" & curRow & """" & IIf(curRow = l_intMinute, " selected", "") & _
                ">" & PadLeft(curRow, 2, "0") & "</option>" & vbCr
            Next
            l_strCtrl = l_strCtrl & "</select>"

            If v_blnUseAMPM Then
                l_strCtrl = l_strCtrl & _
                "<select size=""1"" name=""SW" & v_intRow & "P"" style=""" & v_strFont & """" & _
                " tabindex=""" & v_intTabIndex & """ Title=""" & v_strToolTip & """>" & vbCr
                l_strCtrl = l_strCtrl & "<option value="" ""> </option>" & vbCr
                l_strCtrl = l_strCtrl & _
                "<option value=""AM""" & IIf(l_strClock = "AM", " selected", "") & ">AM</option>" & vbCr
                l_strCtrl = l_strCtrl & _
                "<option value=""PM""" & IIf(l_strClock = "PM", " selected", "") & ">PM</option>" & vbCr
                l_strCtrl = l_strCtrl & "</select>"
            End If
        End If

        ' The link passes the year, month and day selects by form path into SWGetDate. The anchor
        ' name ADate<row> is both the popup's position anchor and the element id, so row numbers
        ' must be unique on a page.
        l_strCtrl = l_strCtrl & "<A HREF=""#"" onClick=""SWGetDate(" & v_strFormName & ".SW" & v_intRow & "Y," & v_strFormName & ".SW" & v_intRow & "M," & IIf(v_blnNoDay, "{value:1}", v_strFormName & ".SW" & v_intRow & "D") & ",'ADate" & v_intRow & "','')"" NAME=""ADate" & v_intRow & """ ID=""ADate" & v_intRow & """><IMG title=""View Calendar"" border=0 src=""" & v_strServerName & "Images/Calendar.gif""></A>" & vbCr


        Return l_strCtrl

    End Function
#End Region


#Region " Conversion "
    ''' <summary>
    ''' Returns the trimmed word with ", " in front, or an empty string when the word is blank. For
    ''' example, "  Smith " gives ", Smith". This lets callers build comma-separated lists by
    ''' concatenation without checking for empty parts.
    ''' </summary>
    Public Function AC(ByVal v_strWord As String) As String
        AC = IIf(Len(Trim(v_strWord)) > 0, ", ", "") & Trim(v_strWord)
    End Function
    ''' <summary>
    ''' Multiplies the current year, day of month, month and hour. The value therefore stays the
    ''' same for a whole clock hour and is 0 during hour 0.
    ''' </summary>
    Public Function DynamicPassword() As Long
        DynamicPassword = Year(Now) * Microsoft.VisualBasic.Day(Now) * Month(Now) * Hour(Now)
    End Function
    ''' <summary>
    ''' Encodes an upper-cased, trimmed word as a seed letter followed by one symbol per input
    ''' character. xx_uncrypt3 reverses it by reading the seed back from the first character.
    ''' </summary>
    Public Function xx_crypt3(ByVal v_strWord As String) As String
        Dim l_strCrypted As String = ""
        Dim l_strLetter As String
        Dim i As Integer
        Dim l_intNb As Integer
        v_strWord = Trim(UCase(v_strWord))
        ' The seed is a random code from 65 to 90, the letters A to Z, and is written as the first
        ' output character.
        Dim seed As Integer = (Int((26 * Rnd()) + 1) + 64)
        l_strCrypted = l_strCrypted & Chr(seed)
        ' Calling Rnd(-1) and then Randomize with the seed restarts the generator at a repeatable
        ' point. xx_uncrypt3 does the same with the same seed to regenerate the identical offsets.
        Rnd(-1)
        Randomize(seed)
        For i = 1 To Len(Trim(v_strWord))
            l_strLetter = Mid(v_strWord, i, 1)
            l_intNb = (Int((26 * Rnd()) + 1))
            ' Each character code is shifted by a random offset of 1 to 26, minus 26. Results of
            ' 65 or more are written as a character; smaller results are written as a two-digit
            ' decimal. For 'A' (65) with offset 10, the result is 49, written as "49".
            l_intNb = l_intNb + (Asc(l_strLetter) - 26)
            If l_intNb >= Asc("A") Then
                l_strCrypted = l_strCrypted & Chr(l_intNb)
            Else
                l_strCrypted = l_strCrypted & PadLeft(Trim(Str(l_intNb)), 2, "0")
            End If
        Next

        Return l_strCrypted
    End Function
    Public Function MyString(ByVal v_lngNumChars As Long, ByVal v_strChar As String) As String
        Dim l_intLoop As Long
        Dim l_strString As String
        l_strString = ""
        For l_intLoop = 1 To v_lngNumChars
            l_strString = l_strString & v_strChar
        Next
        Return l_strString
    End Function
    ''' <summary>
    ''' Decodes the output of xx_uncrypt3's counterpart, xx_crypt3. It reads the seed from the first
    ''' character, reseeds the generator the same way, and subtracts the same sequence of offsets.
    ''' It returns an empty string for blank input.
    ''' </summary>
    Public Function xx_uncrypt3(ByVal v_strWord As String) As String
        Dim l_strUnCrypted As String = ""
        Dim l_strTest As String
        Dim I, Longtest As Integer
        Dim seed As Integer
        Dim l_intNb As Integer
        v_strWord = Trim(UCase(v_strWord))
        If Len(v_strWord) > 0 Then
            seed = Asc(Mid(v_strWord, 1, 1))
            Rnd(-1)
            Randomize(seed)
            For I = 2 To Len(Trim(v_strWord))

                l_strTest = Mid(v_strWord, I, 1)
                ' A digit starts a two-digit number. The loop counter is advanced here so the
                ' second digit is consumed and the next pass begins after it.
                If l_strTest >= "0" And l_strTest <= "9" Then
                    I = I + 1
                    l_strTest = l_strTest & Mid(v_strWord, I, 1)
                    l_intNb = Val(l_strTest)
                Else
                    l_intNb = Asc(l_strTest)
                End If
                ' This undoes the encoder's step: the number minus the regenerated offset plus 26
                ' gives back the original code. With the earlier example, 49 - 10 + 26 = 65, which
                ' is 'A'.
                l_intNb = l_intNb - (Int((26 * Rnd()) + 1)) + 26
                l_strUnCrypted = l_strUnCrypted & Chr(l_intNb)
            Next
        End If

        Return l_strUnCrypted
    End Function
    ''' <summary>
    ''' Returns the single character at a one-based position. A position past the end yields an
    ''' empty string.
    ''' </summary>
    Public Function getchar(ByVal instring As String, ByVal InCount As Integer) As String
        Return Mid(instring, InCount, 1)
    End Function
    ''' <summary>
    ''' Divides with a fallback: when lnBottom is 0, lnResult (default 0) is returned instead. The
    ''' result is returned untyped, as the late-bound quotient.
    ''' </summary>
    Public Function Divz(ByVal lnTop As Object, ByVal lnBottom As Object, Optional ByVal lnResult As Long = 0)
        If lnBottom = 0 Then
            Return lnResult
        Else
            Return lnTop / lnBottom
        End If
    End Function
    ''' <summary>
    ''' Copies a two-dimensional array element by element into arrTo, resizing arrTo to the source
    ''' bounds. When arrFrom is Nothing, arrTo is left as it was.
    ''' </summary>
    Public Sub ArrayCopy(ByVal arrFrom As Object, ByRef arrTo As Object)
        If Not IsNothing(arrFrom) Then
            Dim i, j, l_intColNr As Int32
            Dim l_intRowNr As Int32 = UBound(arrFrom, 1)
            l_intColNr = UBound(arrFrom, 2)
            ReDim arrTo(l_intRowNr, l_intColNr)

            For i = 0 To l_intRowNr
                For j = 0 To l_intColNr
                    arrTo(i, j) = arrFrom(i, j)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Treats Nothing, any value that is not a date, the default DateTime, and 1899-01-01 as empty.
    ''' The 1899 case matches the value SQLServerDate writes in place of year 1.
    ''' </summary>
    Public Function IsEmptyDate(ByVal dteDate) As Boolean
        IsEmptyDate = True
        Dim dteDefault As DateTime
        If Not IsNothing(dteDate) AndAlso IsDate(dteDate) Then
            IsEmptyDate = (CDate(dteDate) = dteDefault) Or (CDate("1899-01-01") = dteDate)
        End If
    End Function
#End Region

#Region " Math "
    ''' <summary>
    ''' When the values are equal or cannot be ordered as greater, the first argument is returned.
    ''' The comparison is late-bound, so mixed types follow Visual Basic comparison rules.
    ''' </summary>
    Public Function Max(ByVal varValue1, ByVal varValue2)
        'Returns the maximum of two values
        Dim varResult
        varResult = varValue1
        If varValue2 > varValue1 Then
            varResult = varValue2
        End If
        Max = varResult
    End Function
    ''' <summary>
    ''' When the values are equal, the first argument is returned.
    ''' </summary>
    Public Function Min(ByVal varValue1, ByVal varValue2)
        'Returns the minimum of two values
        Dim varResult
        varResult = varValue1
        If varValue2 < varValue1 Then
            varResult = varValue2
        End If
        Min = varResult
    End Function
    ''' <summary>
    ''' Left-pads the trimmed text to intLength using strPadChar, or a space if strPadChar is blank.
    ''' Text already longer than intLength is returned unchanged and never cut. For example,
    ''' PadLeft(7, 2, "0") gives "07" and PadLeft(123, 2, "0") gives "123". A multi-character pad
    ''' string is repeated whole, so the result can exceed intLength.
    ''' </summary>
    Public Function PadLeft(ByVal varString As Object, ByVal intLength As Integer, Optional ByVal strPadChar As String = "") As String
        Dim strString As String
        varString = Trim(varString)
        If Len(Trim(strPadChar)) = 0 Then strPadChar = " "
        If Len(strPadChar) = 0 Then strPadChar = " "
        If VarType(varString) <> vbString Then
            strString = Str(varString)
        Else
            strString = varString
        End If
        ' The intLength > 0 check keeps a zero length from adding padding.
        If intLength >= Len(strString) And intLength > 0 Then
            PadLeft = MyString(intLength - Len(strString), strPadChar) & strString
        Else
            PadLeft = strString
        End If
    End Function
    ''' <summary>
    ''' Mirrors PadLeft but appends the padding. PadRight("ab", 4, ".") gives "ab..", and longer
    ''' text is returned as is.
    ''' </summary>
    Public Function PadRight(ByVal varString As Object, ByVal intLength As Integer, Optional ByVal strPadChar As String = "") As String

        Dim strString As String
        varString = Trim(varString)
        If Len(Trim(strPadChar)) = 0 Then strPadChar = " "
        If Len(strPadChar) = 0 Then strPadChar = " "
        If VarType(varString) <> vbString Then
            strString = Str(varString)
        Else
            strString = varString
        End If
        If intLength >= Len(strString) Then
            PadRight = strString & MyString(intLength - Len(strString), strPadChar)
        Else
            PadRight = strString
        End If
    End Function
#End Region

#Region " Array "
    ''' <summary>
    ''' Returns a new two-dimensional array without row intRow2Remove, keeping the order of the
    ''' other rows. intRow2Remove must be a valid row index. Otherwise every row is copied and the
    ''' last one does not fit in the smaller array.
    ''' </summary>
    Public Function RemoveRow(ByVal arrArray As Object, ByVal intRow2Remove As Integer) As Object
        'VERSION 1.5: 8 DEC 1998
        Dim intRow, intCol As Integer
        Dim intRowNr As Integer = UBound(arrArray, 1)
        Dim intColNr As Integer = UBound(arrArray, 2)
        Dim arrTmpArray As Object
        ' Removing the only row of a one-row array returns Nothing rather than an empty array.
        ' AddRow treats Nothing as the starting point for a new array.
        If CInt(intRowNr - 1) < 0 Then
            arrTmpArray = Nothing
        Else
            ReDim arrTmpArray(CInt(intRowNr - 1), intColNr)
            Dim intCountRow As Integer = -1
            For intRow = 0 To intRowNr
                If intRow <> intRow2Remove Then
                    intCountRow = intCountRow + 1
                    For intCol = 0 To intColNr
                        If VarType(arrArray(intRow, intCol)) = vbObject Then
                            arrTmpArray(intCountRow, intCol) = arrArray(intRow, intCol)
                        Else
                            arrTmpArray(intCountRow, intCol) = arrArray(intRow, intCol)
                        End If
                    Next intCol
                End If
            Next intRow
        End If
        Return arrTmpArray
    End Function
    ''' <summary>
    ''' Returns a copy of a two-dimensional array with one blank row added at the end. The caller
    ''' fills that row at the new upper bound. intDefCols is used only when arrArray is Nothing,
    ''' giving a single row with columns 0 through intDefCols; otherwise the existing column count
    ''' is kept.
    ''' </summary>
    Public Function AddRow(ByVal arrArray As Object, ByVal intDefCols As Integer) As Object
        Dim intRow, intCol As Integer
        Dim arrTmpArray As Object

        If IsNothing(arrArray) Then
            ReDim arrTmpArray(0, intDefCols)
        Else
            Dim intRowNr As Integer = UBound(arrArray, 1)
            Dim intColNr As Integer = UBound(arrArray, 2)
            ReDim arrTmpArray(intRowNr + 1, intColNr)
            For intRow = 0 To intRowNr
                For intCol = 0 To intColNr
                    If VarType(arrArray(intRow, intCol)) = vbObject Then
                        arrTmpArray(intRow, intCol) = arrArray(intRow, intCol)
                    Else
                        arrTmpArray(intRow, intCol) = arrArray(intRow, intCol)
                    End If
                Next intCol
            Next intRow
        End If
        Return arrTmpArray
    End Function
#End Region

#Region " Strings "
    ''' <summary>
    ''' Escapes a string for a SQL literal. For example, "O'Brien" becomes "O''Brien". Nothing and
    ''' the empty string both give "".
    ''' </summary>
    Public Function ApConv(ByVal strString As String) As String
        'Purpose: Doubles every single quote sign in a string
        Dim intLocCurSingleQuote As Integer
        If IsNothing(strString) Then
            ApConv = ""
        ElseIf strString = "" Then
            ApConv = ""
        Else
            intLocCurSingleQuote = InStr(strString, "'")
            Do Until intLocCurSingleQuote = 0
                strString = Left(strString, intLocCurSingleQuote) & "'" & Mid(strString, intLocCurSingleQuote + 1)
                ' The search resumes two characters past the quote just found, so the inserted
                ' quote is skipped and not doubled again.
                intLocCurSingleQuote = InStr(intLocCurSingleQuote + 2, strString, "'")
            Loop
            ApConv = strString
        End If
    End Function
    Public Function ArraySort(ByRef arrSort As Object, Optional ByVal v_intCol2Sort As Integer = 0) As Object
        Dim I, j, k, intFirstRow, intColumn, intLastRow, intFirstCol, intLastCol As Int32
        Dim temp As Object
        intFirstRow = LBound(arrSort, 1)
        intLastRow = UBound(arrSort, 1)

        ' A key column of 0 means the array's first column. Any other value is used as the column
        ' index directly.
        If v_intCol2Sort = 0 Then
            intFirstCol = LBound(arrSort, 2)
        Else
            intFirstCol = v_intCol2Sort
        End If
        intLastCol = UBound(arrSort, 2)

        For I = intFirstRow To intLastRow
            For j = intFirstRow To I
                ' The comparison is late-bound, so keys of mixed types compare by Visual Basic
                ' rules, and strings compare as text.
                If arrSort(j, intFirstCol) > arrSort(I, intFirstCol) Then
                    For k = LBound(arrSort, 2) To intLastCol
                        temp = arrSort(j, k)
                        arrSort(j, k) = arrSort(I, k)
                        arrSort(I, k) = temp
                    Next k
                End If
            Next j
        Next I
        Return arrSort
    End Function
    ''' <summary>
    ''' Cuts a number to intDecPos decimal places without rounding. For example, Truncate(3.14159,
    ''' 2) gives 3.14, Truncate(-2.789, 1) gives -2.7, and a decimal count of 0 gives the whole
    ''' part.
    ''' </summary>
    Public Function Truncate(ByVal dblNumber As Double, ByVal intDecPos As Integer) As Double
        Dim intTmp As Integer
        Dim strNum As String
        ' The invariant culture guarantees "." as the decimal separator, which InStr and Val rely
        ' on. Zero formats as an empty string, which Val turns back into 0.
        strNum = dblNumber.ToString("#.###################", System.Globalization.CultureInfo.InvariantCulture)
        intTmp = InStr(strNum, ".")
        If intTmp > 0 Then
            ' Keeps everything up to and including the point, then at most intDecPos digits after
            ' it.
            strNum = Mid(strNum, 1, intTmp) & Mid(strNum, intTmp + 1, intDecPos)
        End If
        Truncate = Val(strNum)
    End Function
    ''' <summary>
    ''' Wraps a field name in square brackets for Access so names with spaces or reserved words
    ''' work; "Order Date" becomes "[Order Date]". The Crystal Reports flag and all other database
    ''' types return the name unchanged.
    ''' </summary>
    Public Function WF(ByVal strField As String, ByVal intDBType As Int32, Optional ByVal v_blnCrystalReportsFormatted As Boolean = False) As String
        Select Case intDBType
            Case pACCESS
                If Not v_blnCrystalReportsFormatted Then
                    WF = "[" & strField & "]"
                Else
                    WF = strField
                End If
            Case Else
                WF = strField
        End Select
    End Function
    ''' <summary>
    ''' Same as WF without the Crystal Reports option: Access names are always bracketed.
    ''' </summary>
    Public Function WF2(ByVal strField As String, ByVal intDBType As Int32) As String
        Select Case intDBType
            Case pACCESS
                WF2 = "[" & strField & "]"
            Case Else
                WF2 = strField
        End Select
    End Function
    ''' <summary>
    ''' Replaces each character with code 32 to 122 by its code minus 23, written as two digits.
    ''' Those results run from 09 to 99. For example, 'A' (65) becomes "42" and a space becomes
    ''' "09". Any other character is copied as is. xx_uncrypt reverses this.
    ''' </summary>
    Public Function xx_crypt(ByVal word As String) As String
        Dim strCrypted As String
        Dim no As Long
        Dim letter As String
        Dim nLen As Integer
        Dim nCount As Integer
        Dim Asciinum As Integer
        letter = String.Empty
        strCrypted = ""

        word = Trim(word)
        nLen = Len(word)
        For nCount = 1 To nLen
            letter = Mid(word, nCount, 1)
            Asciinum = Asc(letter)
            ' The range keeps every result at exactly two digits, which xx_uncrypt depends on when
            ' it reads digit pairs.
            If Asciinum < 123 AndAlso Asciinum > 31 Then
                strCrypted = strCrypted & Format(Asciinum - 23, "00")
            Else
                strCrypted = strCrypted & letter
            End If
        Next

        xx_crypt = strCrypted

    End Function
    ''' <summary>
    ''' Reverses xx_SuperCrypt. The first character's position in the lookup alphabet is the seed,
    ''' and the generator is reseeded the same way as in the encoder. Each following character
    ''' yields one output character unless it is a mode marker.
    ''' </summary>
    Public Function xx_SuperUncrypt(ByVal v_strWord As String) As String
        Dim l_strUnCrypted As String = ""
        Dim l_strTest As String
        Dim I, l_lngLng As Integer
        Dim seed As Integer
        Dim l_intNb As Integer
        Dim l_blnHighLow As Boolean
        v_strWord = Trim(UCase(v_strWord))
        If Len(v_strWord) <= 0 Then GoTo Quit_Me

        ' Positions are one-based InStr results in the lookup alphabet. A character not in that
        ' alphabet gives 0.
        seed = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", Mid(v_strWord, 1, 1))
        Rnd(-1)
        Randomize(seed)

        l_blnHighLow = False
        For I = 2 To Len(Trim(v_strWord))
            l_strTest = Mid(v_strWord, I, 1)
            ' A '-' toggles between normal and low mode, in step with the markers the encoder
            ' inserted.
            If l_strTest = "-" Then
                l_blnHighLow = Not l_blnHighLow
            Else

                If Not l_blnHighLow Then
                    l_intNb = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_strTest)
                Else
                    ' In low mode the encoder added 26 to bring the value into range, so 26 is
                    ' taken off here first.
                    l_intNb = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_strTest) - 26
                End If

                l_intNb = l_intNb - (Int((26 * Rnd()) + 1)) + 26
                ' A result of 0 or less is dropped. This is where characters that were not in the
                ' lookup alphabet during encoding disappear, because their position was 0.
                If l_intNb > 0 Then
                    l_strUnCrypted = l_strUnCrypted & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_intNb, 1)
                End If
            End If
        Next

Quit_Me:
        xx_SuperUncrypt = l_strUnCrypted
    End Function
    ''' <summary>
    ''' Encodes an upper-cased word over a lookup alphabet. The output is a seed character followed
    ''' by one character per input character, with '-' markers switching between normal and low
    ''' mode. The seed depends on the current second plus v_lngKey, so the same word usually encodes
    ''' differently each time. xx_SuperUncrypt recovers it from the stored seed.
    ''' </summary>
    Public Function xx_SuperCrypt(ByVal v_strWord As String, Optional ByVal v_lngKey As Long = 0) As String

        Dim l_strCrypted As String = ""
        Dim l_strLetter As String
        Dim I As Integer
        Dim l_intNb As Integer
        Dim l_blnHighLow As Boolean

        If v_strWord.Length > 0 Then
            v_strWord = Trim(UCase(v_strWord))
            ' The seed position is 1 to 26, written as the first output character, and then used
            ' to reseed the generator for the per-character offsets.
            Randomize(Second(Now()) + v_lngKey)   ' Randomize number generator.
            l_intNb = (Int((26 * Rnd()) + 1))     ' Generate random value between 1 and 26.
            l_strCrypted = l_strCrypted & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_intNb, 1)
            Rnd(-1)
            Randomize(l_intNb)

            l_blnHighLow = False
            For I = 1 To Len(Trim(v_strWord))
                l_strLetter = Mid(v_strWord, I, 1)
                l_intNb = (Int((26 * Rnd()) + 1))
                ' The value is the character's alphabet position plus a random offset of 1 to 26,
                ' minus 26. For position 30 with offset 5 that gives 9, written in normal mode as
                ' the character at position 9.
                l_intNb = l_intNb + (InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_strLetter) - 26)
                If l_intNb >= 1 Then
                    If l_blnHighLow Then
                        l_blnHighLow = False
                        l_strCrypted = l_strCrypted & "-"
                    End If
                    l_strCrypted = l_strCrypted & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_intNb, 1)
                Else
                    ' Values of 0 or less are lifted by 26 and flagged with a '-' the first time
                    ' low mode is entered. For position 5 with offset 10, the value is -11, so the
                    ' character at position 15 is written; the decoder computes 15 - 26 - 10 + 26
                    ' = 5.
                    If Not l_blnHighLow Then
                        l_blnHighLow = True
                        l_strCrypted = l_strCrypted & "-"
                    End If
                    l_strCrypted = l_strCrypted & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:%?^ /", l_intNb + 26, 1)
                End If
            Next
        End If

        xx_SuperCrypt = l_strCrypted
    End Function
    ''' <summary>
    ''' Reverses xx_crypt by reading two-digit groups and adding 23. A position that does not start
    ''' a parsable pair is copied as a single character. For example, "42" becomes 'A'.
    ''' </summary>
    Public Function xx_uncrypt(ByVal word As String) As String

        Dim strUnCrypted As String = ""
        Dim nLen As Integer
        Dim nCount As Integer

        word = Trim(word)
        nLen = Len(word)
        nCount = 1
        Do While nCount <= nLen
            Dim ascii As Integer
            ' Mid returns only one character at the end of the string, so a lone trailing digit is
            ' also parsed and shifted.
            If Integer.TryParse(Mid(word, nCount, 2), ascii) Then
                strUnCrypted = strUnCrypted & Chr(ascii + 23)
                nCount = nCount + 2
            Else
                strUnCrypted = strUnCrypted & Mid(word, nCount, 1)
                nCount = nCount + 1
            End If
        Loop

        Return strUnCrypted
    End Function
#End Region

#Region " SQL Helpers "
    ''' <summary>
    ''' Returns a date, with optional time, as a literal in the dialect of the chosen database. An
    ''' unrecognised database code gives an empty string.
    ''' </summary>
    Public Function SQLDate(ByVal intDBType As Int32, ByVal varDate As DateTime, Optional ByVal varTime As Object = Nothing) As String
        SQLDate = ""
        Select Case intDBType
            Case pACCESS
                SQLDate = AccessDate(varDate, varTime)
            Case pORACLE
                SQLDate = ORADate(varDate, varTime)
            Case pSQLSERVER
                SQLDate = SQLServerDate(varDate, varTime)
        End Select
    End Function
    ''' <summary>
    ''' Produces an Access literal delimited by '#', such as #2020-01-31# or #2020-01-31 14:05:00#.
    ''' The ISO-style date avoids regional ambiguity. varTime contributes only its time part.
    ''' </summary>
    Public Function AccessDate(ByVal dDate As DateTime, Optional ByVal tTime As Object = Nothing) As String
        AccessDate = "Null"
        If IsDate(dDate) Then
            dDate = CType(dDate, Date)
            If IsNothing(tTime) Then
                AccessDate = "#" & Format(dDate, "yyyy-MM-dd") & "#"
            Else
                If IsDate(tTime) Then tTime = CType(tTime, Date)
                AccessDate = "#" & Format(dDate, "yyyy-MM-dd") & " " & Format(tTime, "HH:mm:ss") & "#"
            End If
        End If
        Return AccessDate

    End Function
    ''' <summary>
    ''' Produces an Oracle TO_DATE call with an English three-letter month, using the invariant
    ''' culture, and a matching format mask. With a time, HH24:MI:SS is added to the mask.
    ''' </summary>
    Public Function ORADate(ByVal varDate As DateTime, Optional ByVal varTime As Object = Nothing) As String
        ORADate = "Null"
        If IsDate(varDate) Then
            varDate = CType(varDate, Date)
            If IsNothing(varTime) Then
                ORADate = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy')"
            Else
                If IsDate(varTime) Then varTime = CType(varTime, Date)
                ORADate = "TO_DATE('" & varDate.ToString("dd-MMM-yyyy", System.Globalization.CultureInfo.InvariantCulture) & " " & CDate(varTime).ToString("HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','dd-MON-yyyy HH24:MI:SS')"
            End If
        End If
        Return ORADate
    End Function
    ''' <summary>
    ''' Produces a SQL Server CONVERT call with style 101, which reads the text as mm/dd/yyyy. When
    ''' a time is given, it is appended as HH:mm:ss:fff, a form SQL Server accepts for milliseconds.
    ''' </summary>
    Public Function SQLServerDate(ByVal varDate As DateTime, Optional ByVal varTime As Object = Nothing) As String
        SQLServerDate = "Null"
        If IsDate(varDate) Then
            varDate = CType(varDate, Date)
            ' The default DateTime (year 1) is below SQL Server's datetime range. Adding 1898
            ' years turns 0001-01-01 into 1899-01-01, the value IsEmptyDate treats as empty.
            If Year(varDate) = 1 Then
                varDate = DateAdd(DateInterval.Year, 1898, varDate)
            End If

            If IsNothing(varTime) Then
                SQLServerDate = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',101)"
            Else
                If IsDate(varTime) Then varTime = CType(varTime, Date)
                SQLServerDate = "CONVERT(DateTime,'" & varDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & " " & CType(varTime, Date).ToString("HH:mm:ss:fff", System.Globalization.CultureInfo.InvariantCulture) & "',101)"
            End If
        End If
        Return SQLServerDate
    End Function
#End Region

#Region " Numeric Conversion "
    ''' <summary>
    ''' Passes numeric input through unchanged for use in SQL text, and returns the literal word
    ''' Null for anything else, including Nothing.
    ''' </summary>
    Public Function NCSQL(ByVal varNum)
        NCSQL = "Null"
        If IsNumeric(varNum) Then NCSQL = varNum
    End Function
    Public Function CC(ByVal varString) As String
        'Purpose: trap non-string variables + DbNull
        CC = ""
        If Not IsNothing(varString) Then
            If Not IsDBNull(varString) Then CC = varString
        End If
    End Function
    ''' <summary>
    ''' Trims the string and then drops every space character inside it, so "a b c" becomes "abc".
    ''' Other whitespace such as tabs is kept.
    ''' </summary>
    Public Function CleanString(ByVal strString As String) As String
        Dim strNewStr As String
        Dim intLen As Integer
        Dim intCount As Integer
        Dim strCurChar As String
        strNewStr = ""

        strString = Trim(strString)
        intLen = Len(strString)
        For intCount = 1 To intLen
            strCurChar = Mid(strString, intCount, 1)
            If strCurChar <> " " Then strNewStr = strNewStr & strCurChar
        Next

        Return strNewStr

    End Function
    ''' <summary>
    ''' Returns the input as a Double when it is numeric, and 0 for Nothing or non-numeric input.
    ''' </summary>
    Public Function NC(ByVal varNumeric) As Double
        'Purpose:   trap non-numeric variables
        NC = 0
        If Not IsNothing(varNumeric) And IsNumeric(varNumeric) Then NC = varNumeric
    End Function
    ''' <summary>
    ''' Same coercion as NC: numeric input is returned as a Double, anything else as 0.
    ''' </summary>
    Public Function DC(ByVal varDouble) As Double
        'Purpose:   trap non-numeric variables
        DC = 0
        If Not IsNothing(varDouble) And IsNumeric(varDouble) Then DC = varDouble
    End Function

    ''' <summary>
    ''' Builds a ten-character phonetic key. The first character is kept upper-cased, and later
    ''' consonants map to digit groups 1 to 6. Vowels, H, W, Y and the punctuation marks , . ; - add
    ''' nothing, and any other character is ignored. Empty or blank input ends up as ten spaces.
    ''' </summary>
    Public Function Soundex(ByVal V_strText As String) As String
        'Purpose: builds Soundex value for a string
        'Called:  Public

        Dim _intMaxLen As Integer
        Dim _intLen As Integer, intCtr As Integer
        Dim strChar As String, strText As String

        If Len(Trim(V_strText)) = 0 Then
            Soundex = Space(_intMaxLen)
        End If
        _intMaxLen = 10

        V_strText = UCase(Trim(V_strText))
        _intLen = Len(V_strText)
        strText = Left(V_strText, 1)

        intCtr = 2
        ' Coding stops once the key reaches ten characters, even if input remains.
        Do While intCtr <= _intLen And Len(strText) < _intMaxLen
            strChar = Mid(V_strText, intCtr, 1)
            Select Case strChar
                Case "A", "E", "H", "I", "O", "U", "W", "Y"
                    ' Do nothing
                Case ",", ".", ";", "-"
                    ' Do nothing
                Case "B", "F", "P", "V"
                    ' A digit is skipped when it equals the last character already in the key, so
                    ' repeated codes collapse even across vowels. For example, "Bobby" gives "B1",
                    ' and "Robert" gives "R163".
                    strText = strText + IIf(Right(strText, 1) <> "1", "1", "")
                Case "C", "G", "J", "K", "Q", "S", "X", "Z"
                    strText = strText + IIf(Right(strText, 1) <> "2", "2", "")
                Case "D", "T"
                    strText = strText + IIf(Right(strText, 1) <> "3", "3", "")
                Case "L"
                    strText = strText + IIf(Right(strText, 1) <> "4", "4", "")
                Case "M", "N"
                    strText = strText + IIf(Right(strText, 1) <> "5", "5", "")
                Case "R"
                    strText = strText + IIf(Right(strText, 1) <> "6", "6", "")
            End Select
            intCtr = intCtr + 1
        Loop

        ' Pads with spaces and cuts to exactly ten characters, so "R163" is returned as "R163"
        ' followed by six spaces.
        Soundex = Left(strText & Space(_intMaxLen), _intMaxLen)

    End Function
#End Region

End Module
