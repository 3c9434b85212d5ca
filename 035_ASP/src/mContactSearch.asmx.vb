' Serves a mobile client with two script-callable web methods that return XML: one lists contact
' types from a lookup table, and the other builds a filtered contact search and returns the
' matching rows with their total count. Both methods first pass the caller's userString to
' ResultsCommon.SetSysMobile, which fills a clsSystem whose objCommonDB runs every query. A failed
' check raises UnauthorizedAccessException before any query runs. Failures inside each query block
' are logged through ErrorLog and rethrown with the method name added. A second class renders the
' mProject.aspx page as fixed text segments with the UserID value between them, each segment
' wrapped in optional render-tracing calls.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Script.Services
Imports System.Text
Imports CommonDBLayer
Imports System.Web.UI
Imports System.Web.Security
Imports System.Xml
Imports System.Data
Imports CommonSystem
Imports System.Configuration

''' <summary>
''' ScriptService lets client script call the shared WebMethods below, and ResponseFormat Xml on
''' each method makes the returned string go back as XML rather than JSON.
''' </summary>
<ScriptService()> _
Public Class Mobile_mContactSearch
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Contains user's profile from Web.config
    ''' </summary>
    ''' <remarks>Contains collection of profile items</remarks>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            ' CType throws InvalidCastException if the configured profile object is not a
            ' DefaultProfile.
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    ''' <summary>
    ''' Provides access to Application level events and members in the Global.asax
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    ''' <summary>
    ''' Retrieve contact types from database
    ''' </summary>
    ''' <returns>XML string of ContactType DataSet</returns>
    ''' <remarks>GetFormData</remarks>
    <WebMethodAttribute(), ScriptMethodAttribute(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetFormData(ByVal userString As String) As String
        Dim returnXML As String

        ' SetSysMobile fills objSystem and safeUserText, and the caller is rejected when it
        ' returns False or when it leaves objSecurity unset; safeUserText becomes the exception
        ' message.
        Dim objSystem As New clsSystem
        Dim safeUserText As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, safeUserText) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(safeUserText)
        End If

        Try

            Dim resultXML As String = String.Empty

            ' The query text holds no caller input, so this method builds no filter.
            Dim strSQL As String = "SELECT Code, Description FROM Lookup_ContactTypes"

            Dim objDS As New DataSet
            ' OpenDataSet names the table ContactType, so GetXml yields ContactType elements; a
            ' False return is turned into a DataException that the catch below logs and rewraps.
            If objSystem.objCommonDB.OpenDataSet(strSQL.ToString, objDS, "ContactType") Then
                resultXML = objDS.GetXml
            Else
                ' No records returned
                Throw New DataException("No Records - GetContactTypes")
            End If
            returnXML = resultXML

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            ' The new exception keeps only the original message, so the original stack trace is
            ' kept only in the ErrorLog entry.
            Throw New Exception("Failed to GetFormData.  " & ex.Message)
        End Try
        ' Reached only when the Try block finishes, because every caught failure is rethrown.
        Return returnXML

    End Function

    ''' <summary>
    ''' Return search results for Contacts
    ''' </summary>
    <ScriptMethodAttribute(ResponseFormat:=ResponseFormat.Xml)> _
    <WebMethodAttribute()> Public Shared Function GetContactSearchResults(ByVal userString As String, ByVal contactID As String, ByVal includePhonetic As Boolean, ByVal firstName As String, ByVal lastName As String, ByVal companyName As String, ByVal contactType As String) As String
        Dim returnXML As String

        Dim objSystem As New clsSystem
        Dim safeUserText As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, safeUserText) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(safeUserText)
        End If

        ' The contact ID is checked before the Try block, so a non-numeric ID raises
        ' ArgumentException directly, with no log entry and no wrapping; for example "%2012"
        ' decodes to " 12" and trims to "12".
        If Not String.IsNullOrEmpty(contactID) Then
            contactID = HttpUtility.UrlDecode(contactID).Trim
            If Not IsNumeric(contactID) Then
                Throw New ArgumentException("Contact ID must be numeric")
            End If
            ' CDbl followed by an invariant-culture ToString normalizes the number before it goes
            ' into the SQL, for example "0012" becomes "12" and "1e3" becomes "1000".
            contactID = CDbl(contactID).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Try
            Dim resultXML As String = String.Empty

            ' Name fields arrive URL-encoded, and any field that is empty after decoding and
            ' trimming adds no condition.
            firstName = HttpUtility.UrlDecode(firstName).Trim
            lastName = HttpUtility.UrlDecode(lastName).Trim
            companyName = HttpUtility.UrlDecode(companyName).Trim


            ' Each condition starts with AND so that it can follow the fixed "WHERE 1=1" added
            ' below; with no criteria, only the record restrictions filter the rows.
            Dim whereClause As String = String.Empty
            'Other Search Criteria
            If Not String.IsNullOrEmpty(contactID) Then
                whereClause &= " And ContactID = " & contactID
            End If
            If Not String.IsNullOrEmpty(firstName) Then
                ' sqlEncode runs before Soundex, so in phonetic mode the Soundex code is taken
                ' from the encoded text and matched as a contains pattern against the SOUNDEX
                ' column.
                firstName = ResultsCommon.sqlEncode(firstName)
                whereClause &= " AND "
                If includePhonetic Then
                    firstName = Utility.Soundex(firstName).Trim
                    whereClause &= "SOUNDEXFIRSTNAME Like '%" & firstName & "%' "
                Else
                    whereClause &= "FIRSTNAME Like '%" & firstName & "%' "
                End If

            End If
            If Not String.IsNullOrEmpty(lastName) Then
                lastName = ResultsCommon.sqlEncode(lastName)
                whereClause &= " AND "
                If includePhonetic Then
                    lastName = Utility.Soundex(lastName).Trim
                    whereClause &= "SOUNDEXLASTNAME Like '%" & lastName & "%'"
                Else
                    whereClause &= "LASTNAME Like '%" & lastName & "%'"
                End If

            End If

            If Not String.IsNullOrEmpty(companyName) Then
                companyName = ResultsCommon.sqlEncode(companyName)
                whereClause &= " AND "
                If includePhonetic Then
                    companyName = Utility.Soundex(companyName).Trim
                    whereClause &= "SOUNDEXCOMPANYNAME Like '%" & companyName & "%' "
                Else
                    whereClause &= "COMPANYNAME Like '%" & companyName & "%' "
                End If

            End If

            ' The value "unselected", in any letter case, means no type filter; any other value
            ' adds a contains match, and an empty string gives the pattern '%%'.
            If Not contactType.ToLower.Equals("unselected") Then
                contactType = ResultsCommon.sqlEncode(contactType)
                whereClause &= " AND "
                whereClause &= "CONTACTTYPE Like '%" & contactType & "%' "
            End If


            Dim recordRestriction As String = String.Empty
            'Apply record restrictions
            recordRestriction = SecurityHTML.GetRecordRestrictions(objSystem, 64, "", "")
            If recordRestriction.Length > 0 Then
                whereClause &= " AND " & recordRestriction
            End If

            ' The count query and the row query share this FROM/WHERE fragment, so both apply the
            ' same filter.
            Dim strFrom As New Text.StringBuilder
            strFrom.Append(" FROM Results_Contacts ")
            strFrom.Append(" WHERE 1=1 " & whereClause)

            'Get record Count from Query
            Dim maxResults As Integer
            Dim recordCount As Integer = 0
            Dim strSQL As New StringBuilder
            ' Counting over a DISTINCT subquery of the same ten columns gives the number of
            ' distinct rows the row query would return without its TOP limit.
            strSQL.Append("SELECT Count(*) as recordCount FROM (SELECT DISTINCT Results_Contacts.ContactID, Results_Contacts.LastName, Results_Contacts.FirstName, Results_Contacts.CompanyName, Results_Contacts.AddressLine1, Results_Contacts.AddressLine2, Results_Contacts.CityStateZip, Results_Contacts.Country, Results_Contacts.PhoneWork, Results_Contacts.Email")
            strSQL.Append(strFrom.ToString)
            strSQL.Append(") AS DistinctContacts")
            Dim objArray As New Arrayset
            If objSystem.objCommonDB.OpenArraySet(strSQL.ToString, objArray) Then
                If Not objArray.IsEmptySet Then
                    ' If OpenArraySet fails or returns an empty set, recordCount stays 0 and the
                    ' method returns NoRecords without running the row query.
                    recordCount = CInt(objArray.DefField("recordCount").Value(-1))
                End If
            End If

            If recordCount > 0 Then
                'Run Query for Rows To Be Displayed
                strSQL = New StringBuilder
                ' The MobileMaxResults app setting caps the number of returned rows; a missing key
                ' or a value that is not an integer, such as "abc", falls back to 50.
                If ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                    Dim objMaxResults As String = ConfigurationManager.AppSettings("MobileMaxResults").ToString
                    If Not Integer.TryParse(objMaxResults, maxResults) Then
                        maxResults = 50
                    End If
                Else
                    maxResults = 50
                End If
                ' TOP together with ORDER BY LastName returns the first maxResults distinct
                ' contacts by last name, so a Count of 120 with a MaxRecords of 50 means only 50
                ' of the 120 matching rows were sent.
                strSQL.Append("SELECT DISTINCT TOP " & maxResults & " Results_Contacts.ContactID, Results_Contacts.LastName, Results_Contacts.FirstName, Results_Contacts.CompanyName, Results_Contacts.AddressLine1, Results_Contacts.AddressLine2, Results_Contacts.CityStateZip, Results_Contacts.Country, Results_Contacts.PhoneWork, Results_Contacts.Email")

                strSQL.Append(strFrom.ToString)
                strSQL.Append(" Order By Results_Contacts.LastName")
                Dim objDS As New DataSet
                If objSystem.objCommonDB.OpenDataSet(strSQL.ToString, objDS, "Contact") Then
                    Dim xmlDoc As XmlDocument = New XmlDocument
                    ' The DataSet XML is parsed again so that attributes can be added to its root;
                    ' if OpenDataSet returns False, resultXML stays empty and an empty string is
                    ' returned.
                    xmlDoc.LoadXml(objDS.GetXml)
                    xmlDoc.DocumentElement.SetAttribute("Count", CStr(recordCount))
                    xmlDoc.DocumentElement.SetAttribute("MaxRecords", CStr(maxResults))
                    resultXML = xmlDoc.OuterXml
                End If
            Else    'No Records
                ' A zero count gives an empty NoRecords root element in place of a Contact list.
                resultXML = "<NoRecords></NoRecords>"
            End If
            returnXML = resultXML

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetContactSearchResults.  " & ex.Message)
        End Try
        Return returnXML
    End Function

End Class

Namespace ASP
    ''' <summary>
    ''' Page class for ~/Mobile/mProject.aspx built on Mobile_mProject; its shared fields are set up
    ''' once and reused for every instance.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class mobile_mproject_aspx
        Inherits Global.Mobile_mProject
        Implements System.Web.SessionState.IRequiresSessionState

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object
        ''' <summary>
        ''' Both tracing methods are looked up by name once, when the class loads; if the helper
        ''' type cannot be loaded they stay Nothing and every tracing call below does nothing.
        ''' </summary>
        Private Shared __PageInspector_BeginRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
        Private Shared __PageInspector_EndRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Mobile/mProject.aspx"
            ' The shared flag makes only the first construction register the .aspx and .vb files
            ' as file dependencies; later instances reuse __fileDependencies.
            If Not __initialized Then
                ' Mono finds no string resource in the DLL: '__stringResource = Me.ReadStringResource()
                Dim dependencies As String() = New String() {"~/Mobile/mProject.aspx", "~/Mobile/mProject.aspx.vb"}
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' Set on every construction, raising the script timeout in seconds for requests that
            ' this page serves.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off the automatic wiring of page events by method name.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub __BuildControlTree(ByVal ctrl As mobile_mproject_aspx)
            Me.InitializeCulture()
            ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
        End Sub

        ''' <summary>
        ''' Writes the page in a fixed order: a resource segment, UserID, a resource segment,
        ''' closing div markup, a resource segment, the start of the footer, and then two more
        ''' resource segments. Each WriteUTF8ResourceString call takes an offset and a length into
        ''' the string resource, and each tracing call passes the matching source path, position,
        ''' length and a literal flag.
        ''' </summary>
        Private Sub __Render__control1(ByVal writer As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Mobile/mProject.aspx", 104, 7539, True})
            Me.WriteUTF8ResourceString(writer, 83817, 7539, True)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Mobile/mProject.aspx", 7643, 13, False})
            ' UserID is the only value in the output that changes from one request to the next;
            ' all other segments are fixed text.
            writer.Write(UserID)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Mobile/mProject.aspx", 7656, 4977, True})
            Me.WriteUTF8ResourceString(writer, 91356, 4977, True)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Mobile/mProject.aspx", 12818, 154, True})
            writer.Write(vbCrLf & "                            </div>" & vbCrLf & "                        </div>" & vbCrLf & "                    </div>" & vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "            ")
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Mobile/mProject.aspx", 12985, 284, True})
            Me.WriteUTF8ResourceString(writer, 96333, 284, True)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Mobile/mProject.aspx", 13484, 250, True})
            writer.Write(vbCrLf & "            </div>" & vbCrLf & "        </div>" & vbCrLf & "        <!-- /content -->" & vbCrLf & "        <div id=""divFooter"" data-role=""footer"" data-position=""fixed"" data-theme=""b"">" & vbCrLf & "            <div class=""ui-grid-b"">" & vbCrLf & "                <div class=""ui-block-a"">" & vbCrLf & "                    ")
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Mobile/mProject.aspx", 13869, 269, True})
            Me.WriteUTF8ResourceString(writer, 96617, 269, True)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
            Me.__PageInspector_BeginRenderTracing(New Object() {writer, "/Mobile/mProject.aspx", 14240, 265, True})
            Me.WriteUTF8ResourceString(writer, 96886, 265, True)
            Me.__PageInspector_EndRenderTracing(New Object() {writer})
        End Sub

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            ' With throwOnError False, GetType returns Nothing instead of throwing when the
            ' tracing assembly cannot be found, and the lookup is case-sensitive.
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            End If
            Return Nothing
        End Function

        Private Sub __PageInspector_BeginRenderTracing(ByVal parameters() As Object)
            If __PageInspector_BeginRenderTracingMethod IsNot Nothing Then
                ' The helper methods are invoked with a Nothing target, so they must be static,
                ' and each parameter array must match its helper's signature.
                __PageInspector_BeginRenderTracingMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        Private Sub __PageInspector_EndRenderTracing(ByVal parameters() As Object)
            If __PageInspector_EndRenderTracingMethod IsNot Nothing Then
                __PageInspector_EndRenderTracingMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The string resource pointer is set before the tree is built, so the offsets used in
            ' the render method index into __stringResource.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            ' ValidateInput turns on request validation, so form, query string and cookie values
            ' are checked when they are first read.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Function GetTypeHashCode() As Integer
            Return 909526700
        End Function

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class
End Namespace
