' Hosts an HTML editor page inside a WinForms WebBrowser and drives it by running JScript in that
' page. Calls go out through ExecuteScript, or through Execute, which first checks that the page
' has reported LOADED. Values come back through the value attribute of a hidden element named
' __editData, which the page scripts write to and the control reads. Calls come in through
' ClientInterface, which the page reaches as window.external and which turns page notices into
' .NET events, key and mouse events, spell checking, preview and PDF output. Settings live in
' fields: BuildParameters encodes them into the query string when InitEditor or Reload navigates,
' and the LOADED handler pushes the rest as page globals.
Imports mshtml

Partial Public Class pinEditWinFormControl

    '##########################################################
    '######################### ENUMS  #########################
    '##########################################################

    Public Enum enTextMode
        ''' <summary>
        ''' Chooses which page getter EditGetText calls: HTML uses editGetHtml, Text uses
        ''' editGetText, XHTML uses editGetXHtml, HTMLBody uses editGetHtmlBody and XHtmlBody uses
        ''' editGetXHtmlBody. EditGetText compares against these exact values, so any other number
        ''' cast into the enum reads as an empty string.
        ''' </summary>
        HTML = 0
        Text = 1
        XHTML = 2
        HTMLBody = 3
        XHtmlBody = 6
    End Enum

    Public Enum enToolbarConfiguration
        ''' <summary>
        ''' BuildParameters adds &amp;si=1 only for External and &amp;tb= only for Internal. XML
        ''' makes the INIT handler send the stored toolbar XML. The ModeToolbar setter clears the
        ''' XML text for Internal and the internal layout for XML, so switching mode discards the
        ''' other configuration.
        ''' </summary>
        Internal = 0
        External = 2
        XML = 3
    End Enum

    Public Enum enRulerUnit
        ''' <summary>
        ''' Any unit other than Pixel is sent as &amp;ruu= with its number, so mm gives &amp;ruu=1
        ''' and Inches gives &amp;ruu=2. Pixel sends nothing and leaves the page default in place.
        ''' </summary>
        Pixel = 0
        mm = 1
        Inches = 2
    End Enum

    Public Enum enFontSizeType
        ''' <summary>
        ''' Only px changes the query string, adding &amp;fst=px. pt, the field default, sends
        ''' nothing.
        ''' </summary>
        px = 0
        pt = 1
    End Enum

    Public Enum enFormatMode
        ''' <summary>
        ''' The FormatMode setter maps Advanced to style-only formatting and Classic to font-tag
        ''' formatting, then reloads the page.
        ''' </summary>
        Classic = 0
        Advanced = 1
    End Enum

    Public Enum enUserMode
        ''' <summary>
        ''' HTMLEditor sends &amp;um=0 and also adds a second &amp;dv flag for document view.
        ''' WordProcessor sends &amp;um=1.
        ''' </summary>
        HTMLEditor = 0
        WordProcessor = 1
    End Enum

    Public Enum enPDFOrientation
        ''' <summary>
        ''' Passed as its number to the PDF object. At LOADED it is written to globalPDFOrientation
        ''' only when it is not Portrait.
        ''' </summary>
        Portrait = 1
        Landscape = 2
    End Enum

    Public Enum enPDFUnit
        ''' <summary>
        ''' At LOADED the three members are matched one by one to set globalPDFUnit to 1, 2 or 3.
        ''' The same numbers go to the PDF object as Unit.
        ''' </summary>
        inches = 1
        mm = 2
        cm = 3
    End Enum

    Public Enum enPDFPaperSize
        ''' <summary>
        ''' Paper size numbers pass unchanged to the PDF object and to globalPDFPaperSize. The
        ''' values are not consecutive, so code must use the members rather than count through them.
        ''' </summary>
        Letter = 1
        Legal = 5
        A3 = 8
        A4 = 9
    End Enum

    Public Enum enPDFResolution
        ''' <summary>
        ''' Each member's value is the dots-per-inch figure itself, so DPI300 sends 300. At LOADED
        ''' only a value other than DPI300 is pushed to the page.
        ''' </summary>
        DPI75 = 75
        DPI150 = 150
        DPI300 = 300
        DPI600 = 600
        DPI1200 = 1200
        DPI2400 = 2400
    End Enum

    Public Enum enStyle
        ''' <summary>
        ''' BuildParameters assigns the chosen member to a String, which yields its number, so
        ''' Style5 becomes &amp;style=5.
        ''' </summary>
        Style1 = 1
        Style2 = 2
        Style3 = 3
        Style4 = 4
        Style5 = 5
    End Enum

    Public Enum enMode
        ''' <summary>
        ''' HTML and Preview make BuildParameters add &amp;sm=s. SetMode maps the members to EDIT,
        ''' HTML and PREVIEW, and GetMode maps those words back, falling back to Edit.
        ''' </summary>
        Edit = 0
        HTML = 1
        Preview = 2
    End Enum

    Public Enum enDialogType
        ''' <summary>
        ''' EditShowDialog sends the number to editProperties, so Image gives editProperties(3).
        ''' SpecialCharacter is handled separately and opens editChar instead.
        ''' </summary>
        Table = 0
        Cell = 2
        Image = 3
        Page = 4
        SpecialCharacter = 100
    End Enum

    Public Enum enHtmlMode
        ''' <summary>
        ''' Encoded as 2 for All and 1 for Body, both in the &amp;hm query value and in the
        ''' editSetHtmlMode call.
        ''' </summary>
        All = 0
        Body = 1
    End Enum

    Public Enum enReturnMode
        ''' <summary>
        ''' BuildParameters sends these as &amp;rm=br, &amp;rm=p and &amp;rm=wp.
        ''' </summary>
        BR = 0
        P = 1
        WP = 2
    End Enum

    Public Enum enXHTMLType
        ''' <summary>
        ''' At LOADED the number is written to globalXHtmlType unless the value is XHTML_10_STRICT,
        ''' in which case nothing is pushed.
        ''' </summary>
        XHTML_10_TRANS = 0
        XHTML_10_STRICT = 1
        XHTML_11 = 2
    End Enum

    Public Enum enClean
        ''' <summary>
        ''' EditClean passes the number as it stands, so Classes gives editClean(1).
        ''' </summary>
        Styles = 0
        Classes = 1
        Others = 2
    End Enum

    '##########################################################
    '######################### EVENTS  ########################
    '##########################################################

    Public Delegate Sub PDFCreatedEventHandler(ByVal sender As Object, ByVal FilePath As String)
    ''' <summary>
    ''' Raised by PrintPDF after the PDF object's Process call returns, with the output path and
    ''' file name joined into one string.
    ''' </summary>
    Public Shadows Event PDFCreated As PDFCreatedEventHandler

    Public Delegate Sub ToolbarReadyEventHandler(ByVal sender As Object)
    ''' <summary>
    ''' Raised when the page calls ClientInterface with the key TOOLBAR_READY.
    ''' </summary>
    Public Shadows Event ToolbarReady As ToolbarReadyEventHandler

    ''' <summary>
    ''' Carries the five parameters of a LISTSTYLES call from the page, unchanged and in order.
    ''' </summary>
    Public Delegate Sub ListStylesEventHandler(ByVal sender As Object, ByVal Name As String, ByVal html As String, ByVal type As String, ByVal useImage As String, ByVal tag As String)
    Public Shadows Event ListStyles As ListStylesEventHandler

    ''' <summary>
    ''' Raised only when ModeToolbar is External. The status is parsed from the colon-separated
    ''' string of a TOOLBARUPDATE call.
    ''' </summary>
    Public Delegate Sub ToolbarUpdateEventHandler(ByVal sender As Object, ByVal status As ToolbarStatus)
    Public Shadows Event ToolbarUpdate As ToolbarUpdateEventHandler

    Public Delegate Sub ReadyEventHandler(ByVal sender As Object)
    ''' <summary>
    ''' Raised from EditorLoaded after the loaded flag is set and any pending text has been pushed,
    ''' so handlers can call Execute right away.
    ''' </summary>
    Public Shadows Event Ready As ReadyEventHandler

    ''' <summary>
    ''' A handler may set Cancel to True. ClientInterface then answers the page's CREATETABLE call
    ''' with "1".
    ''' </summary>
    Public Delegate Sub CreateTableEventHandler(ByVal sender As Object, ByVal rows As Integer, ByVal columns As Integer, ByRef Cancel As Boolean)
    Public Event CreateTable As CreateTableEventHandler

    ''' <summary>
    ''' Set Cancel to True to make ClientInterface answer the page's OPTIMIZE call with "1".
    ''' </summary>
    Public Delegate Sub RequireOptimizationEventHandler(ByVal sender As Object, ByRef Cancel As Boolean)
    Public Event RequireOptimization As RequireOptimizationEventHandler

    Public Delegate Sub ChangedEventHandler(ByVal sender As Object)
    ''' <summary>
    ''' Raised on each CHANGED call from the page.
    ''' </summary>
    Public Shadows Event Changed As ChangedEventHandler

    Public Delegate Sub PasteEventHandler(ByVal sender As Object)
    Public Shadows Event Paste As PasteEventHandler

    ''' <summary>
    ''' Key is the string the page passed. CustomAction fires for mode C unless the key contains
    ''' pinedit.html in any case, and ToolbarAction fires for mode T. Both are raised before
    ''' ClientInterface checks the key against its fixed names.
    ''' </summary>
    Public Delegate Sub CustomActionEventHandler(ByVal sender As Object, ByVal Key As String)
    Public Event CustomAction As CustomActionEventHandler

    Public Delegate Sub ToolbarActionEventHandler(ByVal sender As Object, ByVal Key As String)
    Public Event ToolbarAction As ToolbarActionEventHandler


    ''' <summary>
    ''' State holder filled once per TOOLBARUPDATE call and handed to ToolbarUpdate handlers.
    ''' Booleans default to False and strings to empty, so any field the parser does not set reads
    ''' as off or blank.
    ''' </summary>
    Public Class ToolbarStatus
        Private bBold As Boolean = False
        Private bItalic As Boolean = False
        Private bUnderline As Boolean = False
        Private bStrikeThrough As Boolean = False
        Private bSuperScript As Boolean = False
        Private bSubScript As Boolean = False
        Private bJustifyLeft As Boolean = False
        Private bJustifyCenter As Boolean = False
        Private bJustifyRight As Boolean = False
        Private bJustifyFull As Boolean = False
        Private bOrderedList As Boolean = False
        Private bUnOrderedList As Boolean = False
        Private bRow As Boolean = False
        Private bColumn As Boolean = False
        Private bCell As Boolean = False
        Private bTableProperty As Boolean = False

        Private sStyle As String = ""
        Private sFormat As String = ""
        Private sFont As String = ""
        Private sFontSize As String = ""
        Private sColor As String = ""
        Private sBackColor As String = ""

        Property Bold As Boolean
            Get
                Return bBold
            End Get
            Set(value As Boolean)
                bBold = value
            End Set
        End Property

        Property Italic As Boolean
            Get
                Return bItalic
            End Get
            Set(value As Boolean)
                bItalic = value
            End Set
        End Property

        Property Underline As Boolean
            Get
                Return bUnderline
            End Get
            Set(value As Boolean)
                bUnderline = value
            End Set
        End Property

        Property StrikeThrough As Boolean
            Get
                Return bStrikeThrough
            End Get
            Set(value As Boolean)
                bStrikeThrough = value
            End Set
        End Property

        Property SuperScript As Boolean
            Get
                Return bSuperScript
            End Get
            Set(value As Boolean)
                bSuperScript = value
            End Set
        End Property

        Property SubScript As Boolean
            Get
                Return bSubScript
            End Get
            Set(value As Boolean)
                bSubScript = value
            End Set
        End Property

        Property JustifyLeft As Boolean
            Get
                Return bJustifyLeft
            End Get
            Set(value As Boolean)
                bJustifyLeft = value
            End Set
        End Property

        Property JustifyCenter As Boolean
            Get
                Return bJustifyCenter
            End Get
            Set(value As Boolean)
                bJustifyCenter = value
            End Set
        End Property

        Property JustifyRight As Boolean
            Get
                Return bJustifyRight
            End Get
            Set(value As Boolean)
                bJustifyRight = value
            End Set
        End Property

        Property JustifyFull As Boolean
            Get
                Return bJustifyFull
            End Get
            Set(value As Boolean)
                bJustifyFull = value
            End Set
        End Property

        Property OrderedList As Boolean
            Get
                Return bOrderedList
            End Get
            Set(value As Boolean)
                bOrderedList = value
            End Set
        End Property

        Property UnOrderedList As Boolean
            Get
                Return bUnOrderedList
            End Get
            Set(value As Boolean)
                bUnOrderedList = value
            End Set
        End Property

        Property Row As Boolean
            Get
                Return bRow
            End Get
            Set(value As Boolean)
                bRow = value
            End Set
        End Property

        Property Column As Boolean
            Get
                Return bColumn
            End Get
            Set(value As Boolean)
                bColumn = value
            End Set
        End Property

        Property Cell As Boolean
            Get
                Return bCell
            End Get
            Set(value As Boolean)
                bCell = value
            End Set
        End Property

        Property TableProperty As Boolean
            Get
                Return bTableProperty
            End Get
            Set(value As Boolean)
                bTableProperty = value
            End Set
        End Property

        Property Style As String
            Get
                Return sStyle
            End Get
            Set(value As String)
                sStyle = value
            End Set
        End Property

        Property Format As String
            Get
                Return sFormat
            End Get
            Set(value As String)
                sFormat = value
            End Set
        End Property

        Property [Font] As String
            Get
                Return sFont
            End Get
            Set(value As String)
                sFont = value
            End Set
        End Property

        Property FontSize As String
            Get
                Return sFontSize
            End Get
            Set(value As String)
                sFontSize = value
            End Set
        End Property

        Property Color As String
            Get
                Return sColor
            End Get
            Set(value As String)
                sColor = value
            End Set
        End Property

        Property BackColor As String
            Get
                Return sBackColor
            End Get
            Set(value As String)
                sBackColor = value
            End Set
        End Property

    End Class


    ' ##########################################################
    ' ######################### CONTROLS #######################
    ' ##########################################################

    Friend WithEvents ControlParentForm As System.Windows.Forms.Form
    Friend WithEvents ControlContainer As System.Windows.Forms.Control

    ' ############################################################
    ' ######################### VARIABLES  #######################
    ' ############################################################

    Private m_iEditVersionIntern As Integer = 70
    Private m_iSpellVersionIntern As Integer = 70
    ''' <summary>
    ''' Shown in lblMessage by the Resize handler while the control is in design mode.
    ''' </summary>
    Private m_sDisplayVersion As String = "pinEdit .Net 7.2"

    ''' <summary>
    ''' Default internal toolbar layout. It is copied into m_sToolbar and sent verbatim as the
    ''' &amp;tb= query value when ModeToolbar is Internal. ConfigToolbar replaces it, and choosing
    ''' XML mode empties it.
    ''' </summary>
    Private m_sToolbarConfiguration_HTML As String = "T97020365SE04SE057680SE64SE0607086177SE0910TEDITS4911601213141516176257;T9619562021222324512526SE2728293098SE31323334SE3536;T828384SE858687SE9091SE92SE93SE9495TEDIDITS48783752587218;B535455;L7559383940414243444563464748"
    ''' <summary>
    ''' Last text read from or written to the editor. It carries content across a navigation: Reload
    ''' and the Language setter fill it, and EditorLoaded pushes it into the new page when it is not
    ''' empty.
    ''' </summary>
    Private m_sText As String = ""
    Private m_sStyle As enStyle = enStyle.Style5
    Private m_sLanguage As String = DEFAULT_LANGUAGE
    ''' <summary>
    ''' Becomes True when the page reports LOADED. Until then Execute and most Edit methods do
    ''' nothing or return defaults. Reload leaves it True while the new page loads.
    ''' </summary>
    Private m_isLoaded As Boolean = False
    Private m_sLastEvent As String = ""
    Private m_sLastEventDate As Date = Now
    Private m_textmode As enTextMode = enTextMode.HTML
    Private m_sToolbar As String = m_sToolbarConfiguration_HTML
    Private m_bIsBR As Boolean = True
    Private m_sInstallPath As String = ""
    Private m_bLoadDone As Boolean = False
    Private m_bEditorFound As Boolean = False
    Private m_bEditorMissingShown As Boolean = False
    Private m_enHtmlMode As enHtmlMode = enHtmlMode.All
    Private m_enReturnMode As enReturnMode = enReturnMode.WP
    Private m_sFile As String = ""
    Private m_bMenu As Boolean = True
    Private m_enToolbarConfig As enToolbarConfiguration = enToolbarConfiguration.Internal
    ''' <summary>
    ''' Mode requested through the Mode property. BuildParameters signals it with &amp;sm=s, and
    ''' EditorLoaded applies it again, so a mode set before loading still takes effect.
    ''' </summary>
    Private m_enStartMode As enMode = enMode.Edit
    Private m_bAutofocus As Boolean = False
    Private m_bHierarchyBar As Boolean = True
    Private m_sUserCode As String = ""
    ''' <summary>
    ''' Holds the message of the last exception caught in ClientInterface. A later successful call
    ''' does not clear it.
    ''' </summary>
    Private m_sErrorMessage As String = ""
    Private m_bDocumentView As Boolean = True
    Private m_bAttributeArea As Boolean = False
    Private m_bReadOnly As Boolean = False
    Private m_bSyntaxColoring As Boolean = True
    Private m_bFirstTableRowIsHeader As Boolean = True
    Private m_sLicenseKey As String = ""
    Private m_bChanged As Boolean = False
    Private m_sBaseReferenceLink As String = ""
    Private m_sBaseReferenceImage As String = ""
    ''' <summary>
    ''' Counts evaluation Timer ticks, and Timer_Tick resets it to 0 every 15th tick.
    ''' </summary>
    Private m_iTimerCount As Integer = 0
    ''' <summary>
    ''' Starts True and is cleared only when checkLicense passes in InitEditor. While it is False,
    ''' the INIT handler runs __editSev in the page.
    ''' </summary>
    Private m_bIsEvaluation As Boolean = True
    ''' <summary>
    ''' Stored by EditSetDefaultFont and sent again at LOADED, so the choice survives a Reload.
    ''' </summary>
    Private m_sDefaultFont As String = ""
    Private m_sDefaultFontSize As String = ""
    Private m_sAbsoluteAutoTextUrl As String = ""
    Private m_sAbsoluteAutoTextPath As String = ""
    Private m_bRuler As Boolean = True
    Private m_bSidebar As Boolean = True
    Private m_bStatusbar As Boolean = True
    Private m_enRulerUnit As enRulerUnit = enRulerUnit.Pixel
    Private m_sInlineStyle As String = ""
    Private m_sToolbarScriptId As String = ""
    Private m_bEditorOnly As Boolean = False
    Private m_bHttpsSupport As Boolean = False
    Private m_sSupportPostback As Boolean = False
    Private m_sCallback As String = ""
    Private m_enUserMode As enUserMode = enUserMode.WordProcessor
    Private m_sDocumentBackgroundColor As String = ""
    Private m_sToolbarXML As String = ""
    Private m_bToolbarXML As Boolean = False
    Private m_bOptimizer As Boolean = False
    Private m_sOptimizerPath As String = ""
    Private m_bUseFontTagFormatting As Boolean = False
    Private m_bUseOnlyStyleFormatting As Boolean = True
    Private m_bConvertChar As Boolean = False
    Private m_enXHTMLType As enXHTMLType = enXHTMLType.XHTML_10_TRANS
    ''' <summary>
    ''' Sent by default as &amp;dow=794 on every navigation.
    ''' </summary>
    Private m_sDocumentWidth As String = "794"
    Private m_sToolbarXMLPath As String = ""
    Private m_enFormatMode As enFormatMode = enFormatMode.Advanced
    Private m_enFontSizeType As enFontSizeType = enFontSizeType.pt
    Private m_bDebugMode As Boolean = False
    Private m_sDictionaryPath As String = ""
    Private m_sUserDictionaryPath As String = ""
    Private m_sSpellLicenseKey As String = ""
    ''' <summary>
    ''' True once Spell has configured the spell object. SpellOff clears it together with the
    ''' object, so the next Spell call configures everything again.
    ''' </summary>
    Private m_isDictionarySet As Boolean = False
    ''' <summary>
    ''' Late-bound spell checker. It is created on the first Spell call and used through calls
    ''' resolved at run time.
    ''' </summary>
    Private m_objSpell As Object
    ''' <summary>
    ''' Sent to the page once, through editSpellDelay, when Spell first configures the checker.
    ''' </summary>
    Private m_lSpellDelay As Long = 1500
    Private objFtp As New clsFTP

    ''' <summary>
    ''' Initial value of m_sLanguage, sent as &amp;lng=EN until Language is changed.
    ''' </summary>
    Private Const DEFAULT_LANGUAGE As String = "EN"
    Private Const DEFAULT_STYLE As String = "Office2003"
    Private Const DEFAULT_BR As Boolean = True

    Private m_sPDFLicenseKey As String = ""
    Private m_sPDFServiceUrl As String = ""
    Private m_sPDFOutputPath As String = ""
    Private m_sPDFOutputFilename As String = ""
    Private m_sPDFOutputUrl As String = ""
    ''' <summary>
    ''' The PDF fields below are fallbacks. Each getter first reads the page global for that setting
    ''' and uses the field only when that read fails to convert. The LOADED handler copies the
    ''' fields into the page.
    ''' </summary>
    Private m_sPDFPaperSize As enPDFPaperSize = enPDFPaperSize.Letter
    Private m_sPDFOrientation As enPDFOrientation = enPDFOrientation.Portrait
    Private m_sPDFResolution As enPDFResolution = enPDFResolution.DPI300
    Private m_sPDFTitle As String = ""
    Private m_sPDFAuthor As String = ""
    Private m_sPDFSubject As String = ""
    Private m_sPDFCreator As String = ""
    Private m_sPDFKeyWords As String = ""
    Private m_sPDFHeader As String = ""
    Private m_sPDFFooter As String = ""
    Private m_sPDFJPEGCompression As Boolean = True
    Private m_enPDFUnit As enPDFUnit = enPDFUnit.inches
    Private m_siPDFMarginLeft As Single = 0
    Private m_siPDFMarginTop As Single = 0
    Private m_siPDFMarginBottom As Single = 0
    Private m_siPDFMarginRight As Single = 0
    Private m_siPDFHeaderHeight As Single = 0
    Private m_siPDFfooterHeight As Single = 0
    Private m_bPDFConvertForm As Boolean = False
    Private m_bPDFConvertLink As Boolean = False
    Private m_sPDFOwnerpassword As String = ""
    Private m_sPDFUserpassword As String = ""

    Public Sub New()
        ' InitializeComponent must run before Browser is touched. The browser is disabled when the
        ' control already reports design mode.
        MyBase.New()
        InitializeComponent()
        If Me.DesignMode Then
            Browser.Enabled = False
        End If
    End Sub

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Turns html optimizer on/off")> _
    Public Property DebugMode As Boolean
        Get
            ' When True, log writes to a file, BuildParameters adds &dbm=1, and ParentChanged may
            ' show a loading hint.
            Return m_bDebugMode
        End Get
        Set(ByVal Value As Boolean)
            m_bDebugMode = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Description("Sets font size type to px or pt")> _
    Public Property FontSizeType As enFontSizeType
        Get
            Return m_enFontSizeType
        End Get
        Set(ByVal Value As enFontSizeType)
            m_enFontSizeType = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Description("Sets formatting mode to classic or advanced")> _
    Public Property FormatMode As enFormatMode
        Get
            Return m_enFormatMode
        End Get
        Set(ByVal Value As enFormatMode)
            m_enFormatMode = Value
            ' The two formatting flags are set as a pair, so style-only and font-tag output are
            ' switched together. Reload then navigates again so the page receives the new &usf
            ' flag and the LOADED globals.
            If Value = enFormatMode.Advanced Then
                UseFontTagFormatting = False
                UseOnlyStyleFormatting = True
            End If
            If Value = enFormatMode.Classic Then
                UseFontTagFormatting = True
                UseOnlyStyleFormatting = False
            End If
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Turns html optimizer on/off")> _
    Public Property Optimizer As Boolean
        Get
            Return m_bOptimizer
        End Get
        Set(ByVal Value As Boolean)
            ' Read only at LOADED, which then sets globalOptimizer. Changing it later takes effect
            ' after the next load.
            m_bOptimizer = Value
        End Set
    End Property

    Public Shadows Function Focus() As Boolean
        ' Runs editSetFocus in the page. It does nothing before LOADED, and because no result is
        ' assigned it returns the default False.
        Execute("editSetFocus()")
    End Function

    Public Function EditGetCharacterCount As Long
        Try
            ' The page writes the count into __editData and it is read back as text. CLng fails on
            ' an empty or non-numeric value, and the Catch turns that into 0. There is no loaded
            ' check, so before the page exists the missing element also yields 0.
            ExecuteScript("try { document.getElementById('__editData').value = editGetCharCount();} catch(Error) {}")
            Return CLng(Browser.Document.GetElementById("__editData").GetAttribute("value"))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function EditGetWord As String
        Try
            ' Same __editData round trip as EditGetCharacterCount, returning the word the page
            ' reports.
            ExecuteScript("try { document.getElementById('__editData').value = editGetWord();} catch(Error) {}")
            Return Browser.Document.GetElementById("__editData").GetAttribute("value")
        Catch ex As Exception
            ' A failure reads as an empty string.
            Return ""
        End Try
    End Function

    Public Function EditInsertAt(ByVal html As String, ByVal index As Integer) As Boolean
        Try
            If m_isLoaded Then
                ' The html goes in through the element's value attribute rather than inside the
                ' script text, so it needs no quoting. The page function then overwrites the value
                ' with its result. Only the exact string "true" counts as success, and before
                ' LOADED the function returns the default False.
                Browser.Document.GetElementById("__editData").SetAttribute("value", html)
                ExecuteScript("try {document.getElementById('__editData').value = editInsertHtmlAt(document.getElementById('__editData').value,'" & index & "');} catch(Error) {}")
                EditInsertAt = IIf(Browser.Document.GetElementById("__editData").GetAttribute("value") = "true", True, False)
            End If
        Catch ex As Exception
            EditInsertAt = False
        End Try
    End Function

    Public Sub EditToolbarDropDownSetValue(dropdowntag As String, value As String)
        Try
            If m_isLoaded Then
                ' Targets the TOP toolbar only. Both strings pass through ScriptString because
                ' they sit inside single-quoted JScript literals.
                ExecuteScript("try {editGetToolbar('TOP').getElementByTag('" & ScriptString(dropdowntag) & "').setSelectedText('" & ScriptString(value) & "');}catch(Error){}")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub EditToolbarSetObjectEnabled(tag As String, value As Boolean)
        Try
            If m_isLoaded Then
                ' Same TOP-toolbar lookup by tag as the drop-down setter. The flag is written into
                ' the script as a bare JScript true or false.
                ExecuteScript("try {editGetToolbar('TOP').getElementByTag('" & ScriptString(tag) & "').setEnabled(" & IIf(value, "true", "false") & ");}catch(Error){}")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub EditToolbarSetObjectVisible(tag As String, value As Boolean)
        Try
            If m_isLoaded Then
                ' Visibility uses the same tag lookup and bare true/false literal. Before LOADED
                ' the call is skipped.
                ExecuteScript("try {editGetToolbar('TOP').getElementByTag('" & ScriptString(tag) & "').setVisible(" & IIf(value, "true", "false") & ");}catch(Error){}")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub EditToolbarSetObjectStatus(tag As String, status As Boolean)
        Try
            If m_isLoaded Then
                ' The status flag is passed as a bare literal, like the enabled and visible
                ' setters.
                ExecuteScript("try {editGetToolbar('TOP').getElementByTag('" & ScriptString(tag) & "').setStatus(" & IIf(status, "true", "false") & ");}catch(Error){}")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub EditToolbarSetObjectTitle(tag As String, title As String)
        Try
            If m_isLoaded Then
                ' The title is escaped through ScriptString because it sits inside a single-quoted
                ' literal.
                ExecuteScript("try {editGetToolbar('TOP').getElementByTag('" & ScriptString(tag) & "').setTitle('" & ScriptString(title) & "');}catch(Error){}")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Function EditGetCursorPosition() As Integer
        If m_isLoaded Then
            Try
                ' Returns -1 when the read or the CInt conversion fails, and the default 0 when
                ' the editor has not loaded. A 0 alone therefore does not prove the cursor is at
                ' the start.
                ExecuteScript("try {document.getElementById('__editData').value = editGetCursorPosition();} catch(Error) {}")
                Return CInt(Browser.Document.GetElementById("__editData").GetAttribute("value"))
            Catch ex As Exception
                Return -1
            End Try
        End If
    End Function

    Function EditSetCursorPosition(ByVal pos As Integer) As Integer
        Try
            If m_isLoaded Then
                ' The position is joined into the script as a number. The result is 0 unless an
                ' exception is thrown, which gives -1. A failure inside the page is swallowed by
                ' the page's own try block.
                ExecuteScript("try {editSetCursorPosition(" & pos & ");} catch(Error) {}")
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function


    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines dictionary path.")> _
    Public Property DictionaryPath As String
        Get
            Return m_sDictionaryPath
        End Get
        Set(ByVal value As String)
            ' Read only by Spell on its first configuration. Changes after that have no effect
            ' until SpellOff resets the spell state.
            m_sDictionaryPath = value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines user dictionary path.")> _
    Public Property UserDictionaryPath As String
        Get
            Return m_sUserDictionaryPath
        End Get
        Set(ByVal value As String)
            ' When set, Spell passes it to the spell object and tells the page editSpellAdd(true),
            ' which otherwise gets false.
            m_sUserDictionaryPath = value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines dictionry path.")> _
    Public Property SpellLicenceKey As String
        Get
            Return m_sSpellLicenseKey
        End Get
        Set(ByVal value As String)
            ' Checked by checkSpellLicense and passed to the spell object. A failing key only
            ' shows an evaluation notice.
            m_sSpellLicenseKey = value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines delay after a key action when spell checker starts.")> _
    Public Property SpellDelay As Long
        Get
            Return m_lSpellDelay
        End Get
        Set(ByVal value As Long)
            ' Used only during Spell's first configuration. Later changes reach the page only
            ' after SpellOff and a new Spell call.
            m_lSpellDelay = value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines toolbar by XML file")> _
    Public Property ToolbarXMLPath As String
        Get
            Return m_sToolbarXMLPath
        End Get
        Set(ByVal value As String)
            Try
                Dim sR As System.IO.StreamReader
                ' The path is stored before the file is read, so a failed read keeps the new path
                ' and the previous XML text, and the error is swallowed.
                m_sToolbarXMLPath = value
                sR = New System.IO.StreamReader(value)
                m_sToolbarXML = sR.ReadToEnd
                sR.Close()
                ' Escapes the file for the double-quoted JScript literal that INIT builds.
                ' Backslashes are doubled first, because escaping quotes first would double the
                ' backslashes just added. For example, a"b\c becomes a\"b\\c. Line breaks are
                ' removed rather than escaped, so the XML arrives on one line.
                m_sToolbarXML = m_sToolbarXML.Replace("\", "\\")
                m_sToolbarXML = m_sToolbarXML.Replace(vbCr, "")
                m_sToolbarXML = m_sToolbarXML.Replace(vbLf, "")
                m_sToolbarXML = m_sToolbarXML.Replace(Chr(34), "\" & Chr(34))
                ' Reloads only when loaded. Before that, the first navigation adds &tbx=1 and INIT
                ' sends the new text anyway.
                If m_isLoaded Then
                    Reload()
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines toolbar by XML string")> _
    Public Property ToolbarXMLString As String
        Get
            Return ToolbarXMLText(m_sToolbarXML)
        End Get
        Set(ByVal value As String)
            m_sToolbarXML = value
            ' Same escaping as ToolbarXMLPath. The getter undoes this escaping, so
            ' assigning the getter's value back stores the same text again. Unlike
            ' ToolbarXMLPath, this setter does not reload a running editor.
            m_sToolbarXML = m_sToolbarXML.Replace("\", "\\")
            m_sToolbarXML = m_sToolbarXML.Replace(vbCr, "")
            m_sToolbarXML = m_sToolbarXML.Replace(vbLf, "")
            m_sToolbarXML = m_sToolbarXML.Replace(Chr(34), "\" & Chr(34))
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Uses font tags for formatting")> _
    Public Property UseFontTagFormatting As Boolean
        Get
            Return m_bUseFontTagFormatting
        End Get
        Set(ByVal Value As Boolean)
            ' When True, this adds &usf=0 to the query string and sets globalUseStyleFormatting to
            ' false at LOADED. Setting it directly does not reload, unlike FormatMode.
            m_bUseFontTagFormatting = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Uses style attribute for formatting")> _
    Public Property UseOnlyStyleFormatting As Boolean
        Get
            Return m_bUseOnlyStyleFormatting
        End Get
        Set(ByVal Value As Boolean)
            ' Pushed as globalUseOnlyStyleFormatting = true at LOADED, and only when True. False
            ' leaves the page default.
            m_bUseOnlyStyleFormatting = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Converts special characters to html character code before reading content from editor.")> _
    Public Property ConvertChar As Boolean
        Get
            Return m_bConvertChar
        End Get
        Set(ByVal Value As Boolean)
            ' Applied at LOADED as globalConvertChar = true, and only when True.
            m_bConvertChar = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines the background color of current document.")> _
    Public Property DocumentBackgroundColor As String
        Get
            Return m_sDocumentBackgroundColor
        End Get
        Set(ByVal Value As String)
            ' At LOADED a non-empty value is set as the body's style.backgroundColor, escaped
            ' through ScriptString. Later changes wait for the next load.
            m_sDocumentBackgroundColor = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines the background color of current document.")> _
    Public Property XHTMLType As enXHTMLType
        Get
            Return m_enXHTMLType
        End Get
        Set(ByVal Value As enXHTMLType)
            m_enXHTMLType = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines width of document in pixel when documentview=true")> _
    Public Property DocumentWidth As String
        Get
            Return m_sDocumentWidth
        End Get
        Set(ByVal Value As String)
            ' Sent as &dow= whenever it is not empty. There is no reload here, so a new value
            ' applies from the next navigation.
            m_sDocumentWidth = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines the user mode (html or word processor).")> _
    Public Property UserMode As enUserMode
        Get
            Return m_enUserMode
        End Get
        Set(ByVal Value As enUserMode)
            ' Reload rebuilds the query string, which switches &um and the extra &dv flag.
            m_enUserMode = Value
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("Design")> _
    <System.ComponentModel.Description("Turns status bar on/off.")> _
    Public Property StatusBar As Boolean
        Get
            Return m_bStatusbar
        End Get
        Set(ByVal Value As Boolean)
            ' Setters that call Reload take effect at once on a loaded editor: the page is
            ' navigated again with a new query string, and the current text is carried across.
            ' Before LOADED, Reload does nothing and the first navigation picks the value up.
            m_bStatusbar = Value
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("Design")> _
    <System.ComponentModel.Description("Turns side bar on/off.")> _
    Public Property SideBar As Boolean
        Get
            Return m_bSidebar
        End Get
        Set(ByVal Value As Boolean)
            m_bSidebar = Value
            ' Sent as &sib=1 or &sib=0 on the reload.
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the styles that are used within document.")> _
    Public Property InlineStyle As String
        Get
            Return m_sInlineStyle
        End Get
        Set(ByVal Value As String)
            m_sInlineStyle = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("Design")> _
    <System.ComponentModel.Description("Turns ruler on/off when document view is on.")> _
    Public Property Ruler As Boolean
        Get
            Return m_bRuler
        End Get
        Set(ByVal Value As Boolean)
            m_bRuler = Value
            ' Sent as &ru=1 or &ru=0. The unit is a separate setting that does not reload.
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines measure of ruler.")> _
    Public Property RulerUnit As enRulerUnit
        Get
            Return m_enRulerUnit
        End Get
        Set(ByVal Value As enRulerUnit)
            m_enRulerUnit = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Misc")> _
    <System.ComponentModel.Description("Sets the base reference to which link urls are relative")> _
    Property BaseReferenceLink() As String
        Get
            Return m_sBaseReferenceLink
        End Get
        Set(ByVal Value As String)
            ' Trimmed, then pushed as globalLinkPathRelative on a loaded editor. It is also sent
            ' as &rpl= on every later navigation.
            m_sBaseReferenceLink = Trim(Value)
            If m_isLoaded Then
                Execute("globalLinkPathRelative='" & ScriptString(m_sBaseReferenceLink) & "'")
            End If
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Misc")> _
    <System.ComponentModel.Description("Sets the base reference to which image urls are relative")> _
    Property BaseReferenceImage() As String
        Get
            Return m_sBaseReferenceImage
        End Get
        Set(ByVal Value As String)
            ' Same handling as BaseReferenceLink, using globalImagePathRelative and &rpi=.
            m_sBaseReferenceImage = Trim(Value)
            If m_isLoaded Then
                Execute("globalImagePathRelative='" & ScriptString(m_sBaseReferenceImage) & "'")
            End If
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines if the first row of a table is created with th tags.")> _
    Public Property FirstTableRowIsHeader As Boolean
        Get
            Return m_bFirstTableRowIsHeader
        End Get
        Set(ByVal Value As Boolean)
            ' &trh=0 is sent only when this is False; True leaves the page default.
            m_bFirstTableRowIsHeader = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Misc")> _
    <System.ComponentModel.Description("Set the license code here.")> _
    Public Property LicenseKey As String
        Get
            Return m_sLicenseKey
        End Get
        Set(ByVal value As String)
            ' checkLicense reads it during InitEditor and on each evaluation timer cycle. PrintPDF
            ' passes it to the PDF object as LicenseKeyEditor.
            m_sLicenseKey = value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Turns syntax coloring on/off")> _
    Public Property HtmlSyntaxColoring As Boolean
        Get
            Return m_bSyntaxColoring
        End Get
        Set(ByVal Value As Boolean)
            ' &sc=0 is sent only when this is False.
            m_bSyntaxColoring = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Turns read only mode on/off")> _
    Public Property [ReadOnly] As Boolean
        Get
            Return m_bReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' Read-only mode is sent only as &ro=1, so it needs a reload to switch either way.
            m_bReadOnly = Value
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Turns attribute area on/off")> _
    Public Property AttributeArea As Boolean
        Get
            Return m_bAttributeArea
        End Get
        Set(ByVal Value As Boolean)
            ' Sent as &aa=1 or &aa=0 on the reload.
            m_bAttributeArea = Value
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Turns document view on/off")> _
    Public Property DocumentView As Boolean
        Get
            Return m_bDocumentView
        End Get
        Set(ByVal Value As Boolean)
            m_bDocumentView = Value
            ' Sent as &dv= on the reload, and a second time in HTMLEditor user mode.
            Reload()
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    ReadOnly Property ErrorMessage() As String
        Get
            Return m_sErrorMessage
        End Get
    End Property

    Property ReadyState As Boolean
        Get
            ' Exposes m_isLoaded. Setting it by hand changes whether Execute and the other guarded
            ' calls reach the page, and TimerInit calls Initialize only while it is False.
            Return m_isLoaded
        End Get
        Set(ByVal value As Boolean)
            m_isLoaded = value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Used for passing code to toolbar script.")> _
    Property CustomToolbarCode() As String
        Get
            Return m_sUserCode
        End Get
        Set(ByVal Value As String)
            ' Appended to the query as &uc= without change whenever it is not empty.
            m_sUserCode = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Turns hierarchy bar on/off.")> _
    Property HierarchyBar() As Boolean
        Get
            Return m_bHierarchyBar
        End Get
        Set(ByVal Value As Boolean)
            m_bHierarchyBar = Value
            ' Sent as &hb=1 or &hb=0 on the reload.
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Specifies if the editor gets focus after load.")> _
    Property AutoFocus() As Boolean
        Get
            Return m_bAutofocus
        End Get
        Set(ByVal Value As Boolean)
            ' Sent as &af=1 or &af=0 on every navigation, with no reload here.
            m_bAutofocus = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Specifies the location of the editor directory.")> _
    Property EditorDirectory() As String
        Get
            Return m_sInstallPath
        End Get
        Set(ByVal Value As String)
            ' A trailing backslash is added so InitEditor and Reload can append the editor subpath
            ' directly. For example, C:\apps\pin becomes C:\apps\pin\, which gives
            ' C:\apps\pin\editor\pinEdit.html. Empty means the entry assembly's directory is used
            ' instead.
            m_sInstallPath = Value
            If m_sInstallPath <> "" Then
                If Not m_sInstallPath.EndsWith("\") Then
                    m_sInstallPath = m_sInstallPath & "\"
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Defines if the EDIT, HTML or PREVIEW area is active")> _
    Property Mode() As enMode
        Get
            ' Asks the page for its live mode. Before LOADED this reads as Edit, whatever was
            ' requested.
            Mode = GetMode()
        End Get
        Set(ByVal Value As enMode)
            ' The requested mode is remembered as the start mode even when the page is not loaded
            ' yet, and EditorLoaded applies it later.
            m_enStartMode = Value
            SetMode(Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Use Toolbar Designer(Internal) or Script in editor/config/config_toolbar.js (Script) or external toolbar (External) or a XML file (XML) for toolbar configuration.")> _
    Property ModeToolbar() As enToolbarConfiguration
        Get
            Return m_enToolbarConfig
        End Get
        Set(ByVal Value As enToolbarConfiguration)
            m_enToolbarConfig = Value
            ' Clearing the other configuration ensures BuildParameters and INIT see only the
            ' chosen source. For example, switching to Internal drops the XML and with it the
            ' &tbx=1 flag.
            If m_enToolbarConfig = enToolbarConfiguration.Internal Then
                m_sToolbarXML = ""
            End If
            If m_enToolbarConfig = enToolbarConfiguration.XML Then
                m_sToolbar = ""
            End If
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Misc")> _
    <System.ComponentModel.Description("Turns menu on/off.")> _
    Property Menu() As Boolean
        Get
            Return m_bMenu
        End Get
        Set(ByVal Value As Boolean)
            m_bMenu = Value
            ' Sent as &me=1 or &me=0 on the reload.
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Misc")> _
    <System.ComponentModel.Description("Specifies if the body or the complete html document with header is displayed.")> _
    Property HtmlMode() As enHtmlMode
        Get
            Return m_enHtmlMode
        End Get
        Set(ByVal Value As enHtmlMode)
            ' Applied live through SetHtmlMode without a reload, and sent as &hm on later
            ' navigations.
            m_enHtmlMode = Value
            SetHtmlMode(m_enHtmlMode)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Misc")> _
    <System.ComponentModel.Description("Loads a local HTML file.")> _
    Property File() As String
        Get
            Return m_sFile
        End Get
        Set(ByVal Value As String)
            ' Backslashes become forward slashes for the page's editLoad, so C:\docs\a.htm is
            ' loaded as C:/docs/a.htm. Execute drops the call before LOADED, while m_sFile still
            ' keeps the path.
            m_sFile = Trim(Value)
            If Value <> "" Then
                m_sFile = Replace(Value, "\", "/")
                Execute("editLoad('" & ScriptString(m_sFile) & "')")
            End If
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Misc")> _
    <System.ComponentModel.Description("Specifies what happens after pressing <RETURN> key.")> _
    Property ReturnMode() As enReturnMode
        Get
            Return m_enReturnMode
        End Get
        Set(ByVal Value As enReturnMode)
            m_enReturnMode = Value
            ' The new return mode goes out as &rm= on the reload.
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Misc")> _
    <System.ComponentModel.Description("Toolbar configuration for internal toolbar.")> _
    Property ConfigToolbar() As String
        Get
            Return m_sToolbar
        End Get
        Set(ByVal Value As String)
            ' Trimmed, then reloaded. It is used only when ModeToolbar is Internal and the value
            ' is not empty.
            m_sToolbar = Trim(Value)
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Determines what kind of text is read from text property.")> _
    Property TextMode() As enTextMode
        Get
            Return m_textmode
        End Get
        Set(ByVal Value As enTextMode)
            ' Changes only what the Text getter reads; it does not touch the page.
            m_textmode = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Sets the language for tooltips, context menus and dialogs.")> _
    Property Language() As String
        Get
            Return m_sLanguage
        End Get
        Set(ByVal Value As String)
            m_sLanguage = Trim(Value)
            ' Text is read before Reload so the content survives the new page. Before LOADED
            ' the read is skipped, so any pending text is kept.
            If m_isLoaded Then m_sText = Text
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(5)> _
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Sets the toolbar style.")> _
    Property Design() As enStyle
        Get
            Return m_sStyle
        End Get
        Set(ByVal Value As enStyle)
            m_sStyle = Value
            ' The member's number becomes the &style= value on the reload.
            Reload()
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Misc")> _
    <System.ComponentModel.Description("Sets and gets html content.")> _
    Public Overrides Property [Text]() As String
        Get
            ' Reads live content in the form chosen by TextMode and caches it in m_sText.
            ' Assigning to Text inside the getter sets the return value. Before LOADED,
            ' EditGetText returns "", so reading Text then also replaces any pending text with "".
            m_sText = EditGetText()
            Text = m_sText
        End Get
        Set(ByVal Value As String)
            ' The value is cached first, so text set before LOADED is pushed again by
            ' EditorLoaded. m_bChanged is cleared because the content now matches what the caller
            ' supplied.
            m_sText = Value
            EditSetText(Value)
            m_bChanged = False
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Document As HTMLDocument
        Get
            ' The editable content lives in the iframe with id pinEdit inside the host page, and
            ' this returns that frame's document. Before LOADED or on any failure it returns
            ' Nothing, so callers that dereference it must expect Nothing.
            Try
                If m_isLoaded Then
                    Dim objFrame As mshtml.HTMLIFrame
                    objFrame = CType(CType(Browser.Document.DomDocument, mshtml.HTMLDocument).getElementById("pinEdit"), mshtml.HTMLIFrame)
                    Return CType(objFrame.contentWindow.document, mshtml.HTMLDocument)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Private Sub SpellAdd(ByVal sWord As String)
        ' Late-bound calls on the spell object, made by ClientInterface with the word the page
        ' left in __editData. Before Spell has created the object the call throws, and
        ' ClientInterface records the error.
        m_objSpell.addWord(sWord)
    End Sub

    Private Sub SpellIgnore(ByVal sWord As String)
        m_objSpell.IgnoreAll(sWord)
    End Sub

    Private Sub SpellOff()
        ' Turns spell-as-you-type off in the page and drops the spell object, so the next Spell
        ' call builds and configures a new one.
        Try
            ExecuteScript("try {globalSpellByType = false;} catch(Error) {}")
            m_objSpell = Nothing
            m_isDictionarySet = False
        Catch ex As Exception
        End Try
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Ftp As clsFTP
        Get
            Return objFtp
        End Get
    End Property


    Public Sub EditReplaceText(ByVal searchText As String, ByVal replaceText As String, Optional CaseSensitive As Boolean = False)
        Dim html As String = ""
        Dim Doc As HTMLDocument
        Dim objBody As IHTMLBodyElement
        Dim objRange As IHTMLTxtRange
        ' Works on the MSHTML document directly and needs a loaded editor; before that Me.Document
        ' is Nothing and the call throws. findText gets count 1 and flag 4 for a case-sensitive
        ' search, or 0 otherwise. Each found range is selected, a non-empty selection is cleared,
        ' and the range's text is then set to replaceText followed by the html the range still
        ' holds.
        Doc = Me.Document
        objBody = CType(Me.Document.body, IHTMLBodyElement)
        objRange = objBody.createTextRange()
        Do While objRange.findText(searchText, 1, IIf(CaseSensitive, 4, 0))
            objRange.select()
            If Doc.selection.type.ToLower <> "none" Then
                Doc.selection.clear()
            End If
            html = objRange.htmlText
            objRange.text = replaceText & html
        Loop
    End Sub

    Public Sub EditStrikeThrough(value As Boolean)
        ' The flag is written as a bare JScript literal. Like the other Execute wrappers, it is
        ' ignored before LOADED.
        Execute("editStrikeThrough(" & IIf(value, "true", "false") & ")")
    End Sub

    Public Sub EditResetChanged()
        Execute("editResetChanged()")
    End Sub

    Public Function EditGetSelectionType() As String
        ' Returns the MSHTML selection type string, such as None, Text or Control. It throws
        ' before LOADED because Document is Nothing.
        EditGetSelectionType = Document.selection.type
    End Function

    Public Function EditGetFocus() As Long
        ' Unlike most readers, this has no Try, so a missing element or a non-numeric value
        ' reaches the caller as an exception.
        ExecuteScript("try {document.getElementById('__editData').value = editGetFocus();} catch(Error) {}")
        Return CLng(Browser.Document.GetElementById("__editData").GetAttribute("value"))
    End Function

    Public Function EditIsLinkActive() As Boolean
        Dim obj As IHTMLElement
        Try

            ' Walks from the active element up through parentElement until it meets an a tag or
            ' runs out of parents. For example, a cursor in <a><b>x</b></a> starts at b, then
            ' reaches a and returns True.
            obj = CType(EditGetActiveObject(), mshtml.IHTMLElement)
            Do Until obj Is Nothing
                If obj.tagName.ToLower = "a" Then Return True
                obj = obj.parentElement
            Loop

        Catch ex As Exception
        End Try
        Return False
    End Function

    Public Function EditGetActiveLink() As HTMLAnchorElement
        Dim obj As IHTMLElement
        Try

            ' Same upward walk as EditIsLinkActive, but it returns the first anchor found. It
            ' returns Nothing when none is found or anything fails.
            obj = CType(EditGetActiveObject(), mshtml.IHTMLElement)
            Do Until obj Is Nothing
                If obj.tagName.ToLower = "a" Then
                    Return CType(obj, HTMLAnchorElement)
                End If
                obj = obj.parentElement
            Loop

        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Public Function EditRemoveActiveLink() As Boolean
        Try
            Dim objLink As mshtml.IHTMLDOMNode
            ' removeNode(True) removes the anchor together with its children. With no active link,
            ' objLink is Nothing, the call throws, and False is returned.
            objLink = EditGetActiveLink()
            objLink.removeNode(True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function EditAddLink() As HTMLAnchorElement
        Dim html As String
        Dim objAnchor As mshtml.HTMLAnchorElement
        ' The selected html is wrapped in an anchor with a temporary id so the element can be
        ' found again after EditInsertHtml. The id is then removed, with flag 1 matching the
        ' attribute name case-sensitively. The live element is returned for the caller to fill in
        ' href and other attributes, and any failure returns Nothing.
        html = EditGetSelectedHtml()
        Try
            html = "<a id='__tmp_link'>" & html & "</a>"
            Document.selection.clear()
            EditInsertHtml(html)
            objAnchor = CType(Document.getElementById("__tmp_link"), HTMLAnchorElement)
            objAnchor.removeAttribute("id", 1)
            Return objAnchor
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function EditGetActiveObject() As Object
        Dim Doc As HTMLDocument
        Dim oActiveObject As mshtml.IHTMLElement = Nothing
        Dim principal As String
        Dim objRange As IHTMLTxtRange
        Dim oControlRange As IHTMLControlRange
        ' Finds the element the user is on from the MSHTML selection. For type None or Text it is
        ' the parent element of the text range; for Control it is the first element of the control
        ' range. A missing document makes Doc.selection throw inside the Try, which gives Nothing.
        Doc = Document

        Try
            If Doc.selection.type = "None" Then
                objRange = CType(Doc.selection.createRange(), IHTMLTxtRange)
                If Not objRange Is Nothing Then
                    oActiveObject = objRange.parentElement()
                End If
            Else
                principal = Doc.selection.type
                Select Case principal
                    Case "Control"
                        oControlRange = CType(Doc.selection.createRange, IHTMLControlRange)
                        If oControlRange Is Nothing Then Exit Select
                        oActiveObject = oControlRange.item(0)
                    Case Else
                        objRange = CType(Doc.selection.createRange, IHTMLTxtRange)
                        If Not objRange Is Nothing Then
                            oActiveObject = objRange.parentElement()
                        End If
                End Select
            End If
        Catch ex As Exception
        End Try

        Return oActiveObject
    End Function

    Public Function EditActiveObjectGetAttribute(attributeName As String) As String
        If Not m_isLoaded Then
            EditActiveObjectGetAttribute = ""
            Exit Function
        End If
        Try
            ' attributeName is placed in the script as a JScript property path on the active
            ' object, so a dotted name such as style.color reads a nested value. If the page
            ' expression fails, __editData keeps whatever it held before, and that is what gets
            ' returned.
            ExecuteScript("try{document.getElementById('__editData').value = editGetActiveObject()." & attributeName & ";} catch(Error) {}")
            EditActiveObjectGetAttribute = Browser.Document.GetElementById("__editData").GetAttribute("value")
        Catch ex As Exception
            EditActiveObjectGetAttribute = ""
        End Try
    End Function

    Public Sub EditActiveObjectSetAttribute(attributeName As String, value As String)
        If Not m_isLoaded Then
            Exit Sub
        End If
        Try
            ' The value is escaped into a single-quoted literal, so it is always assigned as a
            ' string.
            ExecuteScript("try {editGetActiveObject()." & attributeName & "='" & ScriptString(value) & "';} catch(Error) {}")
        Catch ex As Exception
        End Try
    End Sub

    Public Sub EditSetCursorHome()
        ' After the caret moves, focus is put back into the editor so typing continues there.
        ' EditSetCursorEnd does the same.
        Execute("editSetCursorHome()")
        Execute("editSetFocus()")
    End Sub

    Public Sub EditSetCursorEnd()
        Execute("editSetCursorEnd()")
        Execute("editSetFocus()")
    End Sub

    Public Sub EditCreateLink(link As String, Optional target As String = "", Optional title As String = "", Optional ByVal [text] As String = "", Optional ByVal html As String = "", Optional id As String = "")
        ' All six arguments go into double-quoted JScript literals through ScriptString. Optional
        ' values left out pass as empty strings.
        Execute("editCreateLink(""" & ScriptString(link) & """,""" & ScriptString(target) & """,""" & ScriptString(title) & """,""" & ScriptString([text]) & """,""" & ScriptString(html) & """,""" & ScriptString(id) & """)")
    End Sub

    Public Sub EditSetDefaultFont(font As String, fontsize As String)
        ' The values are stored first so the LOADED handler applies them again after any Reload.
        ' On Error Resume Next ignores failures.
        On Error Resume Next
        m_sDefaultFont = font
        m_sDefaultFontSize = fontsize
        Execute("try {editSetDefaultFont('" & ScriptString(font) & "','" & ScriptString(fontsize) & "');} catch(Error) {}")
    End Sub

    Public Function EditAddImage(url As String) As Object
        Dim html As String
        Dim objImg As mshtml.HTMLImg
        ' Uses the same temporary-id pattern as EditAddLink: insert an img with id __img, find it,
        ' remove the id, and return the element.
        html = EditGetSelectedHtml()
        Try
            html = "<img id='__img' src='" & url & "' border=0>"
            Document.selection.clear()
            EditInsertHtml(html)
            objImg = CType(Document.getElementById("__img"), mshtml.HTMLImg)
            objImg.removeAttribute("id", 1)
            Return objImg
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub EditClear()
        ' This and the wrappers that follow each run one page function through Execute, so all of
        ' them do nothing before LOADED.
        Execute("editNew()")
    End Sub

    Public Sub EditSearch()
        Execute("editSearch()")
    End Sub

    Public Sub EditPrint()
        Execute("editPrint()")
    End Sub

    Public Sub EditCut()
        Execute("editCut()")
    End Sub


    Public Sub EditCopy()
        Execute("editCopy()")
    End Sub

    Public Sub EditPaste()
        Execute("editPaste()")
    End Sub

    Public Sub EditPasteFromWord()
        Execute("editPasteWord()")
    End Sub

    Public Sub EditUndo()
        Execute("editUndo()")
    End Sub

    Public Sub EditRedo()
        Execute("editRedo()")
    End Sub

    Public Sub EditInsertLink()
        Execute("editLink()")
    End Sub

    Public Sub EditInsertAnchor()
        Execute("editInsertObject('ANCHOR')")
    End Sub

    Public Sub EditInsertTable(rows As Integer, columns As Integer)
        ' Rows and columns go in as bare numbers, so 3 and 4 give editCreateTable(3,4).
        Execute("editCreateTable(" & rows & "," & columns & ")")
    End Sub

    Public Sub EditInsertRowBefore()
        ' Argument 0 inserts before the current row and 1 inserts after it. The column wrappers
        ' below use the same 0/1 coding.
        Execute("__editInsertRow(0)")
    End Sub

    Public Sub EditInsertRowAfter()
        Execute("__editInsertRow(1)")
    End Sub

    Public Sub EditDeleteRow()
        Execute("__editDeleteRow()")
    End Sub

    Public Sub EditInsertColumnBefore()
        Execute("__editInsertColumn(0)")
    End Sub

    Public Sub EditInsertColumnAfter()
        Execute("__editInsertColumn(1)")
    End Sub

    Public Sub EditDeleteColumn()
        Execute("__editDeleteColumn()")
    End Sub

    Public Sub EditRowSpan()
        Execute("__editRowSpan()")
    End Sub

    Public Sub EditColumnSpan()
        Execute("__editColSpan()")
    End Sub

    Public Sub EditDivideCell()
        Execute("__editDivideCell()")
    End Sub

    Public Sub EditShowDialog(DialogType As enDialogType)
        ' Special characters use their own page function. Every other dialog type goes to
        ' editProperties with its enum number.
        If DialogType = enDialogType.SpecialCharacter Then
            Execute("editChar()")
        Else
            Execute("editProperties(" & DialogType & ")")
        End If
    End Sub

    Public Sub EditLineSpacing(value As Integer)
        Execute("editLineSpacing(" & value & ")")
    End Sub

    Public Sub EditDisplayFormat(value As Boolean)
        Execute("editShowSpecialChar(" & IIf(value, "true", "false") & ")")
    End Sub

    Public Sub EditInsertRule()
        Execute("editInsertObject('RULE')")
    End Sub

    Public Sub EditInsertPageBreak()
        Execute("editInsertObject('PAGEBREAK')")
    End Sub

    Public Sub EditInsertParagraph()
        Execute("editParagraph()")
    End Sub

    Public Sub EditSetStyle(Style As String)
        ' STANDARD is the caller's word for no style and is sent as an empty style name. Other
        ' names pass through ScriptString.
        If Style = "STANDARD" Then
            Execute("editSetStyle('')")
        Else
            Execute("editSetStyle('" & ScriptString(Style) & "')")
        End If
    End Sub

    Public Sub EditSetFormat(Format As String)
        ' NORMAL sets the Normal format and then removes inline formatting, in that order. Other
        ' formats only call editFormat.
        If Format = "NORMAL" Then
            Execute("editFormat('Normal')")
            Execute("editRemoveFormat()")
        Else
            Execute("editFormat('" & ScriptString(Format) & "')")
        End If
    End Sub

    Public Sub EditSetFont(Font As String)
        Execute("editFont('" & ScriptString(Font) & "')")
    End Sub

    Public Sub EditSetFontSize(FontSize As String)
        Execute("editFontSize('" & ScriptString(FontSize) & "')")
    End Sub

    Public Sub EditBold(value As Boolean)
        Execute("editBold(" & IIf(value, "true", "false") & ")")
    End Sub

    Public Sub EditItalic(value As Boolean)
        Execute("editItalic(" & IIf(value, "true", "false") & ")")
    End Sub

    Public Sub EditUnderline(value As Boolean)
        Execute("editUnderline(" & IIf(value, "true", "false") & ")")
    End Sub

    Public Sub EditSuperscript(value As Boolean)
        Execute("editSuperscript(" & IIf(value, "true", "false") & ")")
    End Sub

    Public Sub EditSubscript(value As Boolean)
        Execute("editSubscript(" & IIf(value, "true", "false") & ")")
    End Sub

    Public Sub EditJustifyLeft()
        Execute("editJustifyLeft()")
    End Sub

    Public Sub EditJustifyCenter()
        Execute("editJustifyCenter()")
    End Sub

    Public Sub EditJustifyRight()
        Execute("editJustifyRight()")
    End Sub

    Public Sub EditJustifyFull()
        Execute("editJustifyFull()")
    End Sub

    Public Sub EditOrderedList()
        Execute("editOrderedList()")
    End Sub

    Public Sub EditUnOrderedList()
        Execute("editUnorderedList()")
    End Sub

    Public Sub EditIndent()
        Execute("editIndent()")
    End Sub

    Public Sub EditOutdent()
        Execute("editOutdent()")
    End Sub

    Public Sub EditFontColor(Color As String)
        Execute("editColor('" & ScriptString(Color) & "')")
    End Sub

    Public Sub EditBackgroundColor(Color As String)
        Execute("editBackColor('" & ScriptString(Color) & "')")
    End Sub

    Public Sub EditZoom(value As String)
        ' The zoom value is sent as a quoted string, so the page function does any number parsing.
        Execute("editZoom('" & ScriptString(value) & "')")
    End Sub

    Public Sub EditInsertForm()
        Execute("editInsertObject('FORM')")
    End Sub

    Public Sub EditInsertLabel()
        Execute("editInsertObject('LABEL')")
    End Sub

    Public Sub EditInsertButton()
        Execute("editInsertObject('BUTTON')")
    End Sub

    Public Sub EditInsertInput()
        Execute("editInsertObject('INPUT')")
    End Sub

    Public Sub EditInsertCheckBox()
        Execute("editInsertObject('CHECK')")
    End Sub

    Public Sub EditInsertOption()
        Execute("editInsertObject('OPTION')")
    End Sub

    Public Sub EditInsertCombo()
        Execute("editInsertObject('COMBO')")
    End Sub

    Public Sub EditInsertListbox()
        Execute("editInsertObject('LISTBOX')")
    End Sub

    Public Sub EditInsertArea()
        Execute("editInsertObject('AREA')")
    End Sub

    Public Sub EditInsertHiddenField()
        Execute("editInsertObject('HIDDEN')")
    End Sub

    Public Sub EditInsertDiv()
        Execute("editInsertObject('DIV')")
    End Sub

    Public Sub EditInsertIframe()
        Execute("editInsertObject('IFRAME')")
    End Sub

    Public Sub EditSetAbsolutePosition()
        Execute("editAbsolute()")
    End Sub

    Public Sub EditSelectAll()
        Execute("editSelectAll()")
    End Sub

    Public Sub EditClean(CleanMode As enClean)
        Execute("editClean(" & CleanMode & ")")
    End Sub

    Public Function Execute(FunctionName As String) As Boolean
        ' Guarded entry for page calls. Before LOADED it returns the default False without
        ' touching the browser. After that it returns ExecuteScript's result, which shows only
        ' whether execScript threw.
        If m_isLoaded Then
            Return ExecuteScript(FunctionName)
        End If
    End Function

    Public Sub PrintSetup()
        ' Opens the WebBrowser page setup dialog directly; no page script is involved.
        Browser.ShowPageSetupDialog()
    End Sub

    Public Sub SpellRun(value As Boolean)
        If m_isLoaded Then
            ' True starts a check through the page's editSpell. False clears the marks through
            ' SpellClear.
            If value Then
                ExecuteScript("try {editSpell(true)} catch(e) {}")
            Else
                SpellClear()
            End If
        End If
    End Sub

    Public Sub SpellClear()
        If m_isLoaded Then
            ExecuteScript("try {editSpellClear();} catch(Error) {}")
        End If
    End Sub

    Public Function Spell() As Boolean
        Dim strResult As String
        Dim strText As String = ""
        Dim strSuggestions As String = ""
        Try
            ' The path check runs first, so with no dictionary path nothing in the page changes.
            If DictionaryPath = "" Then
                MsgBox("The dictionary path has not been set !")
                Return False
            End If
            If Not m_isDictionarySet Then
                ' The spell object is created before the file check. If the dictionary file is
                ' missing, the method returns with m_isDictionarySet still False, so the next call
                ' creates and checks again.
                m_objSpell = New Solberix.Components.Web.pinEdit.Spell.pinEditSpell
                Dim fi As New System.IO.FileInfo(DictionaryPath)
                If Not fi.Exists Then
                    MsgBox("Spell Dictionary Path is not valid: " & DictionaryPath, MsgBoxStyle.Critical, "pinEdit")
                    Return False
                End If
                m_objSpell.DictionaryPath = DictionaryPath
                If UserDictionaryPath <> "" Then
                    m_objSpell.UserDictionaryPath = UserDictionaryPath
                End If
                ' A failing spell license only shows a notice, and checking continues either way.
                If Not checkSpellLicense() Then
                    MsgBox("Thank you for using pinEditSpell evaluation !")
                End If
                Dim sURL As String
                ' The page supplies the root URL the spell object needs. The delay, and whether
                ' words may be added to a user dictionary, are sent back to the page once, here.
                ExecuteScript("try {document.getElementById('__editData').value = editSpellGetRoot();} catch(Error) {}")
                sURL = Browser.Document.GetElementById("__editData").GetAttribute("value")
                m_objSpell.SpellUrl = sURL
                ExecuteScript("try {editSpellDelay(" & SpellDelay & ");} catch(Error) {}")
                ExecuteScript("try{editSpellAdd(" & IIf(UserDictionaryPath <> "", "true", "false") & ");} catch(Error) {}")
                m_objSpell.LicenseKey = SpellLicenceKey
                m_isDictionarySet = True
            End If
            ' Each run turns on checking while typing, clears old marks, and puts a cursor marker
            ' into the body before the body html is read. The marker travels through the check, so
            ' editSetCursorToMarker can put the caret back afterwards.
            ExecuteScript("try {globalSpellByType = true;} catch(Error) {}")
            ExecuteScript("try {editSpellClear();} catch(Error) {}")
            ExecuteScript("try{editMarkCursorPosition();} catch(Error) {}")
            ExecuteScript("try {document.getElementById('__editData').value = editGetHtmlBody();} catch(E) {}")
            strText = Browser.Document.GetElementById("__editData").GetAttribute("value")
            ' Every "&amp;" is swapped for a fixed run of dashes before checking and swapped
            ' back afterwards. Both strings must stay identical character for character. Body
            ' text that already contains that same run comes back as "&amp;".
            strText = strText.Replace("&amp;", "--------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------")
            strResult = m_objSpell.spell(strText)
            strResult = strResult.Replace("--------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------", "&amp;")
            strSuggestions = m_objSpell.Suggestions
            ' The body is replaced with the marked html only when the spell object reports
            ' suggestions. With none, the document is left as it was.
            If strSuggestions <> "" Then
                Browser.Document.GetElementById("__editData").SetAttribute("value", strSuggestions)
                ExecuteScript("try{editSpellSuggestions(document.getElementById('__editData').value);} catch(Error) {}")
                Document.body.innerHTML = strResult
                ExecuteScript("editSetCursorToMarker()")
            End If
        Catch ex As Exception
            ' Any exception, including a failing late-bound call, returns False.
            Return False
        End Try
        Return True
    End Function

    Public Sub EditPreview()
        Dim sPreVHtml As String = ""
        Dim sPath As String
        Dim swIO As System.IO.StreamWriter
        Try
            ' Editing symbols are hidden and contenteditable is removed before outerHTML is taken,
            ' so the preview copy holds neither. Both are restored afterwards, and contentEditable
            ' is restored in Finally so even a failed write leaves the editor editable.
            ExecuteScript("try{__editHideSymbols();} catch(Error) {}")
            ExecuteScript("try{getDoc().body.removeAttribute('contenteditable','',0);} catch(Error) {}")
            sPreVHtml = Document.documentElement.outerHTML
            ExecuteScript("try{__editShowSymbols();} catch(Error) {}")

            ' The copy is written as UTF-8 to prv.html in the user's temp folder, replacing any
            ' earlier preview. BrowserPreview loads it; its DocumentCompleted then starts
            ' TimerPreviewDelay, whose tick opens the print preview dialog.
            sPath = System.IO.Path.GetTempPath
            If Not sPath.EndsWith("\") Then sPath &= "\"
            log("EditPreview path: " & sPath)
            swIO = New System.IO.StreamWriter(sPath & "prv.html", False, System.Text.Encoding.UTF8)
            swIO.Write(sPreVHtml)
            swIO.Close()
            log("EditPreview temp file created")
            BrowserPreview.Navigate(sPath & "prv.html")
        Catch ex As Exception
            log("EditPreview error: " & ex.Message)
        Finally
            ExecuteScript("try{getDoc().body.contentEditable = true;} catch(Error) {}")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a new element at cursor position
    ''' </summary>
    ''' <param name="html">new html code</param>
    ''' <returns>boolean</returns>
    Public Function EditInsertHtml(html As String) As Boolean
        On Error Resume Next
        If m_isLoaded Then
            ' The html travels through the __editData value attribute, so it needs no script
            ' quoting. Nothing happens before LOADED.
            Browser.Document.GetElementById("__editData").SetAttribute("value", html)
            ExecuteScript("try{editInsertHtml(document.getElementById('__editData').value);} catch(Error) {}")
        End If
    End Function

    Public Function EditInsertText(text As String) As Boolean
        On Error Resume Next
        If m_isLoaded Then
            ' Uses the same __editData route as EditInsertHtml, but the page inserts the content
            ' as plain text.
            Browser.Document.GetElementById("__editData").SetAttribute("value", [text])
            ExecuteScript("try{editInsertText(document.getElementById('__editData').value);} catch(Error) {}")
        End If
    End Function

    Public Function EditGetSelectedText() As String
        On Error Resume Next
        If m_isLoaded Then
            ' The page function's result is not assigned here. The value returned is whatever
            ' __editData holds after the call.
            ExecuteScript("try{editGetSelectedText();} catch(Error) {}")
            Return Browser.Document.GetElementById("__editData").GetAttribute("value")
        Else
            Return ""
        End If
    End Function

    Public Function EditGetSelectedHtml() As String
        On Error Resume Next
        If m_isLoaded Then
            ' Reads the selection back the same way as EditGetSelectedText, from whatever
            ' __editData holds afterwards.
            ExecuteScript("try{editGetSelectedHtml();} catch(Error) {}")
            Return Browser.Document.GetElementById("__editData").GetAttribute("value")
        Else
            Return ""
        End If
    End Function

    Public Sub Initialize()
        ' Clearing the found flag forces InitEditor to navigate again even after a successful
        ' load. TimerInit also calls this while ReadyState is False.
        m_bEditorFound = False
        InitEditor()
    End Sub

    ''' <summary>
    ''' Navigates the browser to editor\pinEdit.html with the settings from BuildParameters. It
    ''' runs from the parent form's Load, from every Paint and from TimerInit. After a
    ''' successful navigation, m_bEditorFound makes every further call return at once;
    ''' Initialize clears the flag to force a new load. When the file is not found the flag
    ''' stays False, so every later call looks again, but the message is shown only once.
    ''' </summary>
    Private Sub InitEditor()
        Dim url As String
        Dim sParameters As String = ""
        Dim Value As String = ""
        log("Init1: " & m_bEditorFound)
        Try
            If m_bEditorFound Then Exit Sub
            ' A failing license starts the evaluation Timer, and a passing one clears the
            ' evaluation flag that INIT reads. The check repeats on each call that gets past the
            ' found flag.
            If Not checkLicense() Then
                Timer.Enabled = True
            Else
                m_bIsEvaluation = False
            End If
            sParameters = BuildParameters()
            log("Init2: Parameter:" & sParameters)
            log("Init3: " & m_sInstallPath)
            If m_sInstallPath <> "" Then
                log("Init4: " & m_sInstallPath & "editor\pinEdit.html")
                url = m_sInstallPath & "editor\pinEdit.html"
                Dim fi As New System.IO.FileInfo(url)
                If fi.Exists Then
                    url = url.Replace("\", "/")
                    url = url.Replace(" ", "%20")
                    sParameters = sParameters.Replace(" ", "%20")
                    log("Init5: file:///" & url & sParameters)
                    Browser.Navigate("file:///" & url & sParameters)
                    m_bEditorFound = True
                Else
                    If Not m_bEditorMissingShown Then
                        m_bEditorMissingShown = True
                        MsgBox("Could not find pinEdit core file at: " & url)
                    End If
                End If
            ElseIf m_sInstallPath = "" Then
                Try
                    ' With no directory set, the editor folder is looked for next to the entry
                    ' assembly. Errors in this branch are swallowed without a message.
                    url = System.Reflection.Assembly.GetEntryAssembly.Location()
                    url = System.IO.Path.GetDirectoryName(url)
                    Dim FileInfo As New System.IO.FileInfo(url & "\editor\pinEdit.html")
                    If FileInfo.Exists Then
                        url = url.Replace("\", "/")
                        url = url.Replace(" ", "%20")
                        sParameters = sParameters.Replace(" ", "%20")
                        log("Init6: file:///" & url & "/editor/pinEdit.html" & sParameters)
                        Browser.Navigate("file:///" & url & "/editor/pinEdit.html" & sParameters)
                        m_bEditorFound = True
                        Exit Sub
                    ElseIf Not m_bEditorMissingShown Then
                        m_bEditorMissingShown = True
                        MsgBox("Could not find pinEdit core file at: " & url & "\editor\pinEdit.html")
                    End If
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            log("Init10: " & ex.Message)
            MsgBox("Init: " & ex.Message)
        End Try
    End Sub

    Private Sub Reload()
        Dim url As String
        Dim sParameters As String
        If m_isLoaded Then
            ' Saves the current text first so EditorLoaded can put it back into the new page.
            ' Nothing happens before LOADED. m_isLoaded is not cleared, so calls made while the
            ' new page loads still pass the guard.
            m_sText = Text
            sParameters = BuildParameters()
            If m_sInstallPath <> "" Then
                ' Here the stored directory is passed to Navigate as it is, with the editor
                ' subpath and query string appended.
                Browser.Navigate(m_sInstallPath & "editor/pinEdit.html" & sParameters)
                m_bEditorFound = True
            ElseIf m_sInstallPath = "" Then
                Try
                    url = System.Reflection.Assembly.GetEntryAssembly.Location()
                    url = System.IO.Path.GetDirectoryName(url)
                    Dim FileInfo As New System.IO.FileInfo(url & "\editor\pinEdit.html")
                    If FileInfo.Exists Then
                        url = url.Replace("\", "/")
                        ' Backslashes become slashes before the file URL is formed; the query
                        ' string is appended unchanged.
                        Browser.Navigate("file:///" & url & "/editor/pinEdit.html" & sParameters)
                        m_bEditorFound = True
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub


    Private Function BuildParameters() As String

        ' Encodes the settings as a query string that the page reads on load. With all defaults
        ' and the built-in toolbar it starts
        ' ?lng=EN&style=5&tb=<layout>&af=0&hm=2&me=1&hb=1&aa=0&dv=1&ru=1&sib=1&stb=1&um=1 and ends
        ' &rm=wp&dow=794. InitEditor later turns spaces into %20; no other encoding is applied.
        Dim sStyle As String
        Dim sParameters As String = ""

        BuildParameters = ""
        sStyle = Design

        ' style and language 
        sParameters = "?lng=" & Language & "&style="
        sParameters = sParameters & sStyle

        If ModeToolbar = enToolbarConfiguration.External Then
            sParameters = sParameters & "&si=1"
        End If

        If ModeToolbar = enToolbarConfiguration.Internal And ConfigToolbar <> "" Then
            sParameters = sParameters & "&tb=" & ConfigToolbar
        End If

        ' autofocus 
        sParameters = sParameters & "&af=" & IIf(AutoFocus, "1", "0")

        ' html mode
        sParameters = sParameters & "&hm=" & IIf(HtmlMode = enHtmlMode.All, "2", "1")

        ' menu 
        sParameters = sParameters & "&me=" & IIf(Menu, "1", "0")

        ' hierarchy bar 
        sParameters = sParameters & "&hb=" & IIf(HierarchyBar, "1", "0")

        ' attribute area
        sParameters = sParameters & "&aa=" & IIf(AttributeArea, "1", "0")

        ' documentview 
        sParameters = sParameters & "&dv=" & IIf(DocumentView, "1", "0")

        ' ruler 
        sParameters = sParameters & "&ru=" & IIf(Ruler, "1", "0")

        ' side bar 
        sParameters = sParameters & "&sib=" & IIf(SideBar, "1", "0")

        ' status bar 
        sParameters = sParameters & "&stb=" & IIf(StatusBar, "1", "0")

        ' usermode 
        If UserMode = enUserMode.HTMLEditor Then
            sParameters = sParameters & "&um=0"
        Else
            sParameters = sParameters & "&um=1"
        End If

        ' custom toolbar code 
        If CustomToolbarCode <> "" Then
            sParameters = sParameters & "&uc=" & CustomToolbarCode
        End If

        ' readonly 
        If [ReadOnly] Then
            sParameters = sParameters & "&ro=1"
        End If

        ' first table row is header 
        If Not FirstTableRowIsHeader Then
            sParameters = sParameters & "&trh=0"
        End If

        ' syntax coloring status 
        If Not HtmlSyntaxColoring Then
            sParameters = sParameters & "&sc=0"
        End If

        ' link replacement
        If m_sBaseReferenceLink <> "" Then
            sParameters = sParameters & "&rpl=" & m_sBaseReferenceLink
        End If

        ' image replacement
        If m_sBaseReferenceImage <> "" Then
            sParameters = sParameters & "&rpi=" & m_sBaseReferenceImage
        End If

        ' start mode 
        If m_enStartMode = enMode.HTML Or m_enStartMode = enMode.Preview Then
            ' Only HTML and Preview are signalled, both as &sm=s. EditorLoaded then sets the exact
            ' mode.
            sParameters = sParameters & "&sm=" & "s"
        End If

        ' documentview 
        If UserMode = enUserMode.HTMLEditor Then
            ' In HTMLEditor mode a second dv flag with the same value follows the first one.
            If DocumentView Then
                sParameters = sParameters & "&dv=1"
            Else
                sParameters = sParameters & "&dv=0"
            End If
        End If

        ' returnmode 
        If ReturnMode = enReturnMode.BR Then
            sParameters = sParameters & "&rm=" & "br"
        ElseIf ReturnMode = enReturnMode.P Then
            sParameters = sParameters & "&rm=" & "p"
        ElseIf ReturnMode = enReturnMode.WP Then
            sParameters = sParameters & "&rm=" & "wp"
        End If

        ' ruler mode 
        If RulerUnit <> enRulerUnit.Pixel Then
            sParameters = sParameters & "&ruu=" & RulerUnit
        End If

        If DocumentWidth <> "" Then
            sParameters = sParameters & "&dow=" & DocumentWidth
        End If

        ' Any stored XML adds &tbx=1, whatever ModeToolbar is. INIT sends the text itself only in
        ' XML mode.
        If m_sToolbarXML <> "" Then
            sParameters = sParameters & "&tbx=1"
        End If

        ' background color
        Dim sBackColor As String
        ' The control's background colour is passed as &tbc=. Known colours go by name; others go
        ' as the last six hex digits of their ARGB name, with white skipped. For example, a custom
        ' FF336699 colour sends &tbc=336699. The system default named Control sends nothing.
        If Not Me.BackColor.Equals(System.Drawing.Color.Empty) Then
            If Me.BackColor.Name.ToLower <> "control" Then
                If Me.BackColor.IsKnownColor Then
                    sParameters = sParameters & "&tbc=" & Me.BackColor.Name
                Else
                    sBackColor = Microsoft.VisualBasic.Right(Me.BackColor.Name, 6)
                    If sBackColor.ToLower <> "ffffff" Then sParameters = sParameters & "&tbc=" & sBackColor
                End If
            End If
        End If

        ' format mode
        If UseFontTagFormatting Then
            ' Font-tag formatting is signalled only by &usf=0; otherwise the page default applies.
            sParameters = sParameters & "&usf=0"
        End If

        If FontSizeType = enFontSizeType.px Then
            sParameters = sParameters & "&fst=px"
        End If

        ' debug mode
        If DebugMode Then
            sParameters = sParameters & "&dbm=1"
        End If

        Return sParameters
    End Function


    Private Sub pinEditWinFormControl_HandleCreated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.HandleCreated
    End Sub

    Private Sub pinEditControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' Prepares the browser. ObjectForScripting = Me lets page script call this control's
            ' public methods, above all ClientInterface, through window.external. Script errors
            ' are suppressed and the browser's own context menu is off; ONCONTEXT shows
            ' ContextMenuStrip instead.
            Me.BackColor = System.Drawing.Color.Empty
            Browser.Left = 0
            Browser.Top = 0
            Browser.IsWebBrowserContextMenuEnabled = False
            Browser.ObjectForScripting = Me
            Browser.ScriptErrorsSuppressed = True
            Browser.WebBrowserShortcutsEnabled = True
            m_bLoadDone = True
        Catch ex As Exception
        End Try
    End Sub


    Private Function EditGetText() As String
        EditGetText = ""
        If m_isLoaded Then
            Try
                ' Each TextMode value maps to one page getter whose result is read back from
                ' __editData. Before LOADED, on failure, or for an unmatched mode, the result
                ' stays "".
                If m_textmode = enTextMode.HTML Then
                    ExecuteScript("try {document.getElementById('__editData').value = editGetHtml();} catch(E) {}")
                    Return Browser.Document.GetElementById("__editData").GetAttribute("value")
                End If
                If m_textmode = enTextMode.Text Then
                    ExecuteScript("try {document.getElementById('__editData').value = editGetText();} catch(E) {}")
                    Return Browser.Document.GetElementById("__editData").GetAttribute("value")
                End If
                If m_textmode = enTextMode.XHTML Then
                    ExecuteScript("try {document.getElementById('__editData').value = editGetXHtml();} catch(E) {}")
                    Return Browser.Document.GetElementById("__editData").GetAttribute("value")
                End If
                If m_textmode = enTextMode.HTMLBody Then
                    ExecuteScript("try {document.getElementById('__editData').value = editGetHtmlBody();} catch(E) {}")
                    Return Browser.Document.GetElementById("__editData").GetAttribute("value")
                End If
                If m_textmode = enTextMode.XHtmlBody Then
                    ExecuteScript("try {document.getElementById('__editData').value = editGetXHtmlBody();} catch(E) {}")
                    Return Browser.Document.GetElementById("__editData").GetAttribute("value")
                End If
            Catch ex As Exception
            End Try
        End If
    End Function

    Private Sub SetHtmlMode(sHtmlMode As enHtmlMode)
        On Error Resume Next
        If m_isLoaded Then
            Dim sValue As String
            ' Live counterpart of the &hm query value, ignored before LOADED.
            If sHtmlMode = enHtmlMode.All Then
                sValue = "2"
            Else
                sValue = "1"
            End If
            ExecuteScript("try{editSetHtmlMode(" & sValue & ");} catch(Error) {}")
        End If
    End Sub

    Private Function GetMode() As enMode
        ' The function's own return variable starts as Nothing, which is enMode.Edit (0). An
        ' unread or unknown mode string falls through to that value.
        GetMode = Nothing
        Dim sCurMode As String
        sCurMode = ""
        If m_isLoaded Then
            Try
                ExecuteScript("try{document.getElementById('__editData').value = editGetMode();} catch(Error) {}")
                sCurMode = Browser.Document.GetElementById("__editData").GetAttribute("value")
            Catch ex As Exception
            End Try
        End If
        If sCurMode = "EDIT" Then
            Return enMode.Edit
        ElseIf sCurMode = "HTML" Then
            Return enMode.HTML
        ElseIf sCurMode = "PREVIEW" Then
            Return enMode.Preview
        Else
            Return GetMode
        End If
    End Function

    Private Sub SetMode(value As enMode)
        If m_isLoaded Then
            Dim sMode As String = ""
            If value = enMode.Edit Then sMode = "EDIT"
            If value = enMode.HTML Then sMode = "HTML"
            If value = enMode.Preview Then sMode = "PREVIEW"
            ' Toolbar visibility is changed only when the toolbar is not External. HTML and
            ' Preview hide TOP, BOTTOM and LEFT; Edit shows only TOP and BOTTOM again.
            If ModeToolbar <> enToolbarConfiguration.External Then
                If sMode = "HTML" Or sMode = "PREVIEW" Then
                    Execute(" editSetToolbarVisible('TOP',false);" &
                            "editSetToolbarVisible('BOTTOM',false);" &
                            "editSetToolbarVisible('LEFT',false)")
                Else
                    Execute(" editSetToolbarVisible('TOP',true);" &
                            "editSetToolbarVisible('BOTTOM',true);")
                End If
            End If
            ' editSetActiveMode runs after editSetMode, and only for EDIT outside External toolbar
            ' mode.
            Execute("editSetMode('" & sMode & "')")
            If ModeToolbar <> enToolbarConfiguration.External Then
                If sMode = "EDIT" Then
                    Execute("editSetActiveMode('" & sMode & "')")
                End If
            End If
        End If
    End Sub

    Private Sub PrintPDF()
        Dim pdf As Object
        Dim sValue As String
        Try
            ' Needs both an output path and a file name. The page html is read with symbols hidden
            ' and the MS meta tag removed, then handed with every Pdf* setting to a late-bound COM
            ' object created by ProgID. Each Pdf* getter prefers the value currently held in the
            ' page.
            If PdfOutputPath = "" Or PdfOutputFileName = "" Then
                MsgBox("Output path and file name have to be specified.", MsgBoxStyle.Critical, "pinEdit Warning")
                Exit Sub
            End If
            sValue = ""
            ExecuteScript("__editHideSymbols();" & "__editRemoveMSMetaTag();" & "document.getElementById('__editData').value = getDoc().documentElement.innerHTML;" & "__editShowSymbols();")

            sValue = Browser.Document.GetElementById("__editData").GetAttribute("value")
            ' CreateObject fails when the COM class is not registered. That failure, and any error
            ' from Process, ends in the same installation message, and PDFCreated is not raised.
            pdf = CreateObject("pinEditPDFLib.cPDF")
            pdf.Html = sValue
            pdf.LicenseKey = PDFLicenseKey
            pdf.LicenseKeyEditor = LicenseKey
            pdf.OutputPath = PdfOutputPath
            pdf.FileName = PdfOutputFileName

            pdf.PaperSize = PdfPaperSize
            pdf.Orientation = PdfOrientation
            pdf.Resolution = PdfResolution
            pdf.AddForms = PdfConvertForm
            pdf.AddLinks = PdfConvertLink
            pdf.Author = PdfAuthor
            pdf.Creator = PdfCreator
            pdf.KeyWords = PdfKeyWords
            pdf.Subject = PdfSubject
            pdf.Title = PdfTitle
            pdf.Footer = PdfFooter
            pdf.FooterHeight = PdfFooterHeight
            pdf.Header = PdfHeader
            pdf.HeaderHeight = PdfHeaderHeight
            pdf.Unit = PdfUnit
            pdf.MarginBottom = PdfMarginBottom
            pdf.MarginLeft = PdfMarginLeft
            pdf.MarginRight = PdfMarginRight
            pdf.MarginTop = PdfMarginTop
            pdf.OwnerPassword = PdfOwnerPassword
            pdf.Password = PdfUserPassword

            pdf.Process()
            ' PdfOutputPath always ends in a backslash through its setter, so C:\out plus
            ' report.pdf gives C:\out\report.pdf.
            RaiseEvent PDFCreated(Me, PdfOutputPath & PdfOutputFileName)
        Catch ex As Exception
            MsgBox("pinPDF is not properly installed !")
        End Try
    End Sub

    Private Sub EditorLoaded()
        Try
            ' The flag is set first because EditSetText and Mode go through guarded calls that
            ' would otherwise be ignored.
            m_isLoaded = True
            If m_sText <> "" Then
                EditSetText(m_sText)
            End If
            RaiseEvent Ready(Me)
            ' Setting Mode here calls SetMode and stores the start mode again. Edit needs no
            ' change.
            If m_enStartMode = enMode.HTML Then
                Mode = enMode.HTML
            End If
            If m_enStartMode = enMode.Preview Then
                Mode = enMode.Preview
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub browser_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Hands focus to the editor inside the page through Focus.
        Focus()
    End Sub

    ''' <summary>
    ''' Single entry point for the page, reached through window.external. Mode T or C first raises
    ''' ToolbarAction or CustomAction, and then sKey is matched against the fixed names below.
    ''' Returning "1" tells the page the event was handled or cancelled; other paths return Nothing.
    ''' Exceptions are caught and their message kept in ErrorMessage.
    ''' </summary>
    Public Function ClientInterface(ByVal mode As String, ByVal sKey As String, ByVal param1 As String, ByVal param2 As String, ByVal param3 As String, ByVal param4 As String, ByVal param5 As String) As String

        Dim sUrl As String = ""
        Dim sLen As String = ""
        Try
            If mode = "T" Then
                RaiseEvent ToolbarAction(Me, sKey)
            ElseIf mode = "C" Then
                If sKey.ToLower.IndexOf("pinedit.html") < 0 Then
                    RaiseEvent CustomAction(Me, sKey)
                End If
            End If

            If sKey = "INIT" Then
                ' INIT runs before the toolbar is built. The XML string is cleared, then set only
                ' in XML mode with stored XML, which the ToolbarXMLPath and ToolbarXMLString
                ' setters have already escaped for this double-quoted literal.
                ExecuteScript("try{__editToolbarXMLString ='';} catch(Error) {}")
                If Not m_bIsEvaluation Then
                    ExecuteScript("try{__editSev();} catch(Error) {}")
                End If
                If ModeToolbar = enToolbarConfiguration.XML And m_sToolbarXML <> "" Then
                    ExecuteScript("try{__editToolbarXMLString =""" & m_sToolbarXML & """;} catch(Error) {}")
                Else
                    ExecuteScript("try{__editToolbarXMLString ='';} catch(Error) {}")
                End If
                ExecuteScript("try{globalDialogUrlButton = false;} catch(Error) {}")
                ExecuteScript("try{globalSpellMode = 1;} catch(Error) {}")
            End If
            If sKey = "LOADED" Then
                ' LOADED marks the page ready, then pushes as page globals the settings that the
                ' query string does not carry. Most are sent only when they differ from the page
                ' default, so a default-valued setting leaves the page's own value in place.
                EditorLoaded()
                If Optimizer Then
                    ExecuteScript("try {globalOptimizer = true;} catch(Error) {}")
                End If
                If Not XHTMLType = enXHTMLType.XHTML_10_STRICT Then
                    ExecuteScript("try {globalXHtmlType = " & XHTMLType & ";} catch(Error) {}")
                End If
                If m_sDefaultFont <> "" Or
                    m_sDefaultFontSize <> "" Then
                    ExecuteScript("try {editSetDefaultFont('" & ScriptString(m_sDefaultFont) & "','" & ScriptString(m_sDefaultFontSize) & "')} catch(Error) {}")
                End If
                If DocumentBackgroundColor <> "" Then
                    ExecuteScript("try{editGetDocument().body.style.backgroundColor = '" & ScriptString(DocumentBackgroundColor) & "';} catch(Error) {}")
                End If
                If UseFontTagFormatting Then
                    ExecuteScript("try{globalUseStyleFormatting = " & IIf(UseFontTagFormatting, "false", "true") & ";} catch(Error) {}")
                End If
                If UseOnlyStyleFormatting Then
                    ExecuteScript("try{globalUseOnlyStyleFormatting = " & IIf(UseOnlyStyleFormatting, "true", "false") & ";} catch(Error) {}")
                End If
                If ConvertChar Then
                    ExecuteScript("try{globalConvertChar = " & IIf(ConvertChar, "true", "false") & ";} catch(Error) {}")
                End If
                ' Paper size is always pushed. It is taken through PdfPaperSize, which at this
                ' point may first read back the page's own value.
                ExecuteScript("try{globalPDFPaperSize = '" & PdfPaperSize & "';} catch(Error) {}")
                If m_sPDFOrientation <> enPDFOrientation.Portrait Then
                    ExecuteScript("try{globalPDFOrientation = '" & PdfOrientation & "';} catch(Error) {}")
                End If
                If m_sPDFResolution <> enPDFResolution.DPI300 Then
                    ExecuteScript("try{globalPDFResolution = '" & PdfResolution & "';} catch(Error) {}")
                End If
                If m_sPDFTitle <> "" Then
                    ExecuteScript("try{globalPDFTitle = '" & ScriptString(m_sPDFTitle) & "';} catch(Error) {}")
                End If
                If m_sPDFAuthor <> "" Then
                    ExecuteScript("try{globalPDFAuthor = '" & ScriptString(m_sPDFAuthor) & "';} catch(Error) {}")
                End If
                If m_sPDFSubject <> "" Then
                    ExecuteScript("try{globalPDFSubject = '" & ScriptString(m_sPDFSubject) & "';} catch(Error) {}")
                End If
                If m_sPDFCreator <> "" Then
                    ExecuteScript("try{globalPDFCreator = '" & ScriptString(m_sPDFCreator) & "';} catch(Error) {}")
                End If
                If m_sPDFKeyWords <> "" Then
                    ExecuteScript("try{globalPDFKeyWords = '" & ScriptString(m_sPDFKeyWords) & "';} catch(Error) {}")
                End If
                If m_sPDFHeader <> "" Then
                    ExecuteScript("try{globalPDFHeader = '" & ScriptString(m_sPDFHeader) & "';} catch(Error) {}")
                End If
                If m_sPDFFooter <> "" Then
                    ExecuteScript("try{globalPDFFooter = '" & ScriptString(m_sPDFFooter) & "';} catch(Error) {}")
                End If

                If m_enPDFUnit = enPDFUnit.inches Then
                    ExecuteScript("try{globalPDFUnit = 1;} catch(Error) {}")
                End If
                If m_enPDFUnit = enPDFUnit.cm Then
                    ExecuteScript("try{globalPDFUnit = 3;} catch(Error) {}")
                End If
                If m_enPDFUnit = enPDFUnit.mm Then
                    ExecuteScript("try{globalPDFUnit = 2;} catch(Error) {}")
                End If
                ' Margins and heights are written as JScript numbers. The comma is swapped for a
                ' dot because Single.ToString follows the current culture: 2.5 formats as 2,5
                ' under a decimal-comma culture and is sent as 2.5.
                ExecuteScript("try{globalPDFMarginLeft = " & PdfMarginLeft.ToString.Replace(",", ".") & ";} catch(Error) {}")
                ExecuteScript("try{globalPDFMarginTop = " & PdfMarginTop.ToString.Replace(",", ".") & ";} catch(Error) {}")
                ExecuteScript("try{globalPDFMarginRight = " & PdfMarginRight.ToString.Replace(",", ".") & ";} catch(Error) {}")
                ExecuteScript("try{globalPDFMarginBottom = " & PdfMarginBottom.ToString.Replace(",", ".") & ";} catch(Error) {}")
                ExecuteScript("try{globalPDFHeaderHeight = " & PdfHeaderHeight.ToString.Replace(",", ".") & ";} catch(Error) {}")
                ExecuteScript("try{globalPDFFooterHeight = " & PdfFooterHeight.ToString.Replace(",", ".") & ";} catch(Error) {}")
                ExecuteScript("try{globalPDFConvertForms = " & IIf(PdfConvertForm, "1", "0") & ";} catch(Error) {}")
                ExecuteScript("try{globalPDFConvertLinks = " & IIf(PdfConvertLink, "1", "0") & ";} catch(Error) {}")

                ' Passwords are pushed only when not empty, escaped like the other PDF strings.
                If m_sPDFOwnerpassword <> "" Then
                    ExecuteScript("try{globalPDFOwnerPassword = '" & ScriptString(m_sPDFOwnerpassword) & "';} catch(Error) {}")
                End If
                If m_sPDFUserpassword <> "" Then
                    ExecuteScript("try{globalPDFUserPassword = '" & ScriptString(m_sPDFUserpassword) & "';} catch(Error) {}")
                End If
            ElseIf sKey = "PREVIEW" Then
                EditPreview()
            ElseIf sKey = "SPELL" Then
                Spell()
            ElseIf sKey = "PRINTSETUP" Then
                PrintSetup()
            ElseIf sKey = "MOUSEDOWN" Then
                ' param1 "1" means the left button and anything else the right. param2 and param3
                ' are the x and y coordinates, converted with CInt, so a non-numeric value throws
                ' and ends in ErrorMessage.
                Dim e As MouseEventArgs
                If param1 = "1" Then
                    e = New MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, CInt(param2), CInt(param3), 0)
                Else
                    e = New MouseEventArgs(System.Windows.Forms.MouseButtons.Right, 1, CInt(param2), CInt(param3), 0)
                End If
                Me.OnMouseDown(e)
            ElseIf sKey = "MOUSEUP" Then
                Dim e As MouseEventArgs
                If param1 = "1" Then
                    e = New MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, CInt(param2), CInt(param3), 0)
                Else
                    e = New MouseEventArgs(System.Windows.Forms.MouseButtons.Right, 1, CInt(param2), CInt(param3), 0)
                End If
                Me.OnMouseUp(e)
            ElseIf sKey = "DBLCLICK" Then
                Dim e As MouseEventArgs
                ' Reported as a left double click at 0,0, since the page passes no coordinates.
                ' Focus then returns the caret to the editor.
                e = New MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 2, 0, 0, 0)
                Me.OnMouseDoubleClick(e)
                Me.Focus()
            ElseIf sKey = "ONCONTEXT" Then
                ' Without a ContextMenuStrip the function returns Nothing. With one, the menu
                ' opens at the page coordinates and "1" is returned.
                If ContextMenuStrip Is Nothing Then Exit Function
                ContextMenuStrip.Show(Me, CInt(param1), CInt(param2))
                Return "1"
            ElseIf sKey = "KEYDOWN" Then
                ' With TabStop on, a Tab key (code 9) moves focus to the next control on the form
                ' and is reported as handled.
                If TabStop = True And param1 = "9" Then
                    Me.ParentForm.SelectNextControl(Me, True, True, True, True)
                    Return "1"
                End If
                Dim i As Integer
                i = CInt(param1)
                ' Non-empty param2, param3 and param4 flag Shift, Control and Alt, and each
                ' modifier is added to the key code. For example, param1 65 with Control gives
                ' Keys.Control + 65, which is Ctrl+A.
                If param2 <> "" Then
                    i = Keys.Shift + i
                End If
                If param3 <> "" Then
                    i = Keys.Control + i
                End If
                If param4 <> "" Then
                    i = Keys.Alt + i
                End If
                Dim e As New System.Windows.Forms.KeyEventArgs(i)
                Me.OnKeyDown(e)
                ' A handler that sets SuppressKeyPress gets "1" back to the page, so the page
                ' drops the key.
                If e.SuppressKeyPress Then
                    Return "1"
                End If
            ElseIf sKey = "KEYUP" Then
                Dim i As Integer
                i = CInt(param1)
                If param2 <> "" Then
                    i = Keys.Shift + i
                End If
                If param3 <> "" Then
                    i = Keys.Control + i
                End If
                If param4 <> "" Then
                    i = Keys.Alt + i
                End If
                Dim e As New System.Windows.Forms.KeyEventArgs(i)
                ' Key-up uses the same modifier arithmetic as key-down, and SuppressKeyPress again
                ' answers "1".
                Me.OnKeyUp(e)
                If Not e.SuppressKeyPress Then
                Else
                    Return "1"
                End If
            ElseIf sKey = "TOOLBARUPDATE" Then
                ' param1 holds at least 20 colon-separated fields. Fields 0-4 are bold, italic,
                ' underline, superscript and subscript; 5-8 the four justifications; 9-10 ordered
                ' and unordered list; 11-16 style, format, font, size, colour and back colour.
                ' Field 17 feeds Row, Column and Cell, 18 table properties, and 19 strike-through.
                ' Fewer fields throw, and the error goes to ErrorMessage.
                If ModeToolbar <> enToolbarConfiguration.External Then Exit Function
                Dim status As New ToolbarStatus
                Dim sVar() As String
                sVar = Split(param1, ":")
                status.Bold = CBool(sVar(0))
                status.Italic = CBool(sVar(1))
                status.Underline = CBool(sVar(2))
                status.StrikeThrough = CBool(sVar(19))
                status.SuperScript = CBool(sVar(3))
                status.SubScript = CBool(sVar(4))
                status.JustifyLeft = CBool(sVar(5))
                status.JustifyCenter = CBool(sVar(6))
                status.JustifyRight = CBool(sVar(7))
                status.JustifyFull = CBool(sVar(8))
                status.OrderedList = CBool(sVar(9))
                status.UnOrderedList = CBool(sVar(10))

                status.Style = sVar(11)
                status.Format = sVar(12)
                status.Font = sVar(13)
                status.FontSize = sVar(14)
                status.Color = sVar(15)
                status.BackColor = sVar(16)

                status.Row = IIf(sVar(17) = "1", True, False)
                status.Column = IIf(sVar(17) = "1", True, False)
                status.Cell = IIf(sVar(17) = "1", True, False)
                status.TableProperty = IIf(sVar(18) = "1", True, False)
                RaiseEvent ToolbarUpdate(Me, status)
                Return "1"
            ElseIf sKey = "LISTSTYLES" Then
                RaiseEvent ListStyles(Me, param1, param2, param3, param4, param5)
            ElseIf sKey = "PDF" Then
                PrintPDF()

            ElseIf sKey = "SPELLADD" Then
                Dim SW As String
                ' The page leaves the word to add or ignore in __editData before making this call.
                SW = Browser.Document.GetElementById("__editData").GetAttribute("value")
                SpellAdd(SW)
            ElseIf sKey = "SPELLIGNORE" Then
                Dim SW As String
                SW = Browser.Document.GetElementById("__editData").GetAttribute("value")
                SpellIgnore(SW)
            ElseIf sKey = "SPELLOFF" Then
                SpellOff()
            ElseIf sKey = "PASTE" Then
                RaiseEvent Paste(Me)
            ElseIf sKey = "GOTFOCUS" Then
                Me.InvokeGotFocus(Me, System.EventArgs.Empty)
            ElseIf sKey = "CHANGED" Then
                RaiseEvent Changed(Me)
            ElseIf sKey = "LOSTFOCUS" Then
                ' The control's Validating event runs first. If a handler cancels, focus is put
                ' back into the editor instead of raising LostFocus.
                Dim e As New System.ComponentModel.CancelEventArgs()
                e.Cancel = False
                Me.OnValidating(e)
                If Not e.Cancel Then
                    Me.InvokeLostFocus(Me, System.EventArgs.Empty)
                Else
                    Me.Focus()
                End If
            ElseIf sKey = "PASTE" Then
                RaiseEvent Paste(Me)
            ElseIf sKey = "DROP" Then
                ' drop event
                Dim obj As New System.Windows.Forms.DataObject
                ' The dropped html is offered to DragDrop handlers as an HTML DataObject with
                ' effect Copy. A handler that sets Effect to None makes the page cancel the drop
                ' with "1".
                obj.SetData(System.Windows.Forms.DataFormats.Html, True, param1)
                Dim e As New System.Windows.Forms.DragEventArgs(obj, 0, 0, 0, System.Windows.Forms.DragDropEffects.All, System.Windows.Forms.DragDropEffects.Copy)
                Me.OnDragDrop(e)
                If e.Effect <> System.Windows.Forms.DragDropEffects.None Then
                Else
                    Return "1"
                End If
            ElseIf sKey = "CREATETABLE" Then
                ' custom event values to make decision if table should be created
                Dim bCancel As Boolean = False
                RaiseEvent CreateTable(Me, CInt(param1), CInt(param2), bCancel)
                If bCancel Then
                    Return "1"
                End If
            ElseIf sKey = "OPTIMIZE" Then
                Dim bCancel As Boolean = False
                RaiseEvent RequireOptimization(Me, bCancel)
                If bCancel Then
                    Return "1"
                End If
            ElseIf sKey = "TOOLBAR_READY" Then
                RaiseEvent ToolbarReady(Me)
            End If
        Catch ex As Exception
            m_sErrorMessage = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Turns the key into text in two passes and checks it. Pass one reads hex pairs and writes
    ''' each decimal value, padded to two digits below 10: C8 adds 200 and 05 adds 05. Pass two
    ''' reads that digit string in threes and maps each number n to the character with code n Xor
    ''' 255, so 200 gives code 55. Characters 9 to 12 must equal a fixed string, and the first two
    ''' must form a number not below m_iEditVersionIntern.
    ''' </summary>
    Private Function checkLicense() As Boolean
        Dim iCurrent As Integer
        Dim sValue As Long
        Dim sLic1 As String = ""
        Dim sLic2 As String = ""
        Dim sVersion As String = ""
        Try
            ' An empty key fails at once, so a control with no key runs in evaluation mode. Bad
            ' hex or a text that is too short also returns False, through the Catch.
            If m_sLicenseKey = "" Then
                Return False
            End If

            For iCurrent = 0 To m_sLicenseKey.Length - 1 Step 2
                sValue = CLng("&H" & m_sLicenseKey.Substring(iCurrent, 2))
                If sValue < 10 Then
                    sLic2 = sLic2 & "0" & CStr(sValue)
                Else
                    sLic2 = sLic2 & CStr(sValue)
                End If
            Next

            For iCurrent = 0 To sLic2.Length - 1 Step 3
                sValue = CLng(sLic2.Substring(iCurrent, 3))
                sLic1 = sLic1 & Chr(sValue Xor &HFF)
            Next

            sVersion = sLic1.Substring(8, 4)
            If sVersion <> "0309" Then
                Return False
            End If

            If CInt(sLic1.Substring(0, 2)) < m_iEditVersionIntern Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Uses the same two-pass conversion as checkLicense, compared against its own fixed string and
    ''' against m_iSpellVersionIntern.
    ''' </summary>
    Private Function checkSpellLicense() As Boolean
        Dim iCurrent As Integer
        Dim sValue As Long
        Dim sLic1 As String = ""
        Dim sLic2 As String = ""
        Dim sVersion As String = ""
        Try
            If m_sSpellLicenseKey.Length = 0 Then
                Return False
            End If

            For iCurrent = 0 To m_sSpellLicenseKey.Length - 1 Step 2
                sValue = CLng("&H" & m_sSpellLicenseKey.Substring(iCurrent, 2))
                If sValue < 10 Then
                    sLic2 = sLic2 & "0" & CStr(sValue)
                Else
                    sLic2 = sLic2 & CStr(sValue)
                End If
            Next

            For iCurrent = 0 To sLic2.Length - 1 Step 3
                sValue = CLng(sLic2.Substring(iCurrent, 3))
                sLic1 = sLic1 & Chr(sValue Xor &HFF)
            Next

            sVersion = sLic1.Substring(8, 4)
            If sVersion <> "0705" Then
                Return False
            End If

            If CInt(sLic1.Substring(0, 2)) < m_iSpellVersionIntern Then
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Counts ticks of the evaluation Timer. On every 15th tick the timer is stopped while the
    ''' license is checked again, so ticks during the modal box neither count on nor open another. A
    ''' passing key leaves the timer off; otherwise the notice is shown and counting starts over.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer.Tick
        If Me.DesignMode Then
            Exit Sub
        End If
        m_iTimerCount = m_iTimerCount + 1
        If m_iTimerCount >= 15 Then
            m_iTimerCount = 0
            Timer.Enabled = False
            If checkLicense() Then
                Exit Sub
            End If
            MsgBox("Thank you for using pinEdit evaluation !", MsgBoxStyle.Information, "pinEdit Evaluation")
            Timer.Enabled = True
        End If

    End Sub

    Private Function readParameter(ByVal param As String) As String
        Dim sValue As String
        Try
            ' param is placed in the script unquoted, so it is evaluated as a JScript expression,
            ' normally a global name such as globalPDFTitle. The value comes back through
            ' __editData, and a failed read gives "".
            ExecuteScript("try {document.getElementById('__editData').value = " & param & ";} catch(error) {}")
            sValue = Browser.Document.GetElementById("__editData").GetAttribute("value")
            If sValue Is Nothing Then
                Return ""
            Else
                Return sValue
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub pinEditWinFormControl_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        Dim oForm As System.Windows.Forms.Form
        oForm = Me.FindForm
        ' At design time the browser is moved far off screen and the control disabled, so only the
        ' version label shows. At run time the browser fills the control, and once the page has
        ' loaded it is told the new width.
        If Me.DesignMode Then
            Browser.Left = -2000
            lblMessage.Visible = True
            lblMessage.Text = m_sDisplayVersion
            Me.Enabled = False
        Else
            Browser.Left = 0
            Browser.Top = 0
            Browser.Width = Me.Width
            Browser.Height = Me.Height
        End If
        If m_isLoaded Then
            Try
                ExecuteScript("try{SetControlWidth(" & Me.Width & ");} catch(Error) {}")
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub TimerPreviewDelay_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerPreviewDelay.Tick
        ' Single-shot: the timer disables itself before opening the print preview of the loaded
        ' preview copy.
        TimerPreviewDelay.Enabled = False
        BrowserPreview.ShowPrintPreviewDialog()
    End Sub

    Private Sub Document_onlostfocus()
    End Sub

    Private Sub Document_ongotfocus()
    End Sub

    Private Function Document_onkeypress(ByVal pEvtObj As mshtml.IHTMLEventObj) As Boolean
        ' Cancels Alt with key code 92 by stopping bubbling and clearing returnValue. It returns
        ' False for that key and True for all others.
        If pEvtObj.altKey And pEvtObj.keyCode = 92 Then
            pEvtObj.cancelBubble = True
            pEvtObj.returnValue = False
            Return False
        End If
        Return True
    End Function

    Private Sub BrowserPreview_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles BrowserPreview.DocumentCompleted
        ' Opening the dialog is left to the TimerPreviewDelay tick rather than done in this
        ' handler.
        TimerPreviewDelay.Enabled = True
    End Sub

    Private Function ExecuteScript(ByVal script As String) As Boolean
        Try
            ' Runs code in the host page's window through MSHTML execScript as JScript. It returns
            ' False only when the call throws, for example before the browser has a document.
            ' Errors caught by the script's own try blocks never reach this method.
            CType(Browser.Document.DomDocument, mshtml.HTMLDocument).parentWindow.execScript(script, "JScript")
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Undoes the escaping done by the XML setters: a backslash is dropped and the character after
    ''' it kept. For example, a\"b\\c gives a"b\c. A lone backslash at the very end is kept, and
    ''' removed line breaks do not come back.
    ''' </summary>
    Private Shared Function ToolbarXMLText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder(value.Length)
        Dim i As Integer = 0
        Do While i < value.Length
            If value(i) = "\"c AndAlso i + 1 < value.Length Then i += 1
            sb.Append(value(i))
            i += 1
        Loop
        Return sb.ToString()
    End Function

    Private Shared Function ScriptString(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder(value.Length)
        For Each c As Char In value
            Select Case c
                Case "\"c
                    sb.Append("\\")
                Case "'"c
                    sb.Append("\'")
                Case """"c
                    sb.Append("\""")
                Case ControlChars.Cr
                    sb.Append("\r")
                Case ControlChars.Lf
                    sb.Append("\n")
                Case Else
                    If AscW(c) < 32 OrElse AscW(c) = &H2028 OrElse AscW(c) = &H2029 OrElse c = "<"c OrElse c = ">"c Then
                        sb.Append("\u").Append(AscW(c).ToString("x4"))
                    Else
                        sb.Append(c)
                    End If
            End Select
        Next
        Return sb.ToString()
    End Function

    Private Sub log(ByVal message As String)
        ' Writes only in DebugMode, appending one line per call to a fixed log file. A missing
        ' folder or any write error is ignored.
        If DebugMode = False Then Exit Sub
        Try
            Dim sw As New System.IO.StreamWriter("c:\temp\pinedit.log", True)
            sw.WriteLine(message)
            sw.Close()
        Catch ex As Exception
        End Try
    End Sub

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the licence key of pinEditPDF.")> _
    Public Property PDFLicenseKey As String
        Get
            Return m_sPDFLicenseKey
        End Get
        Set(ByVal value As String)
            ' Trimmed and passed to the PDF object as LicenseKey; it is never sent to the page.
            m_sPDFLicenseKey = Trim(value)
        End Set
    End Property


    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the name of the pdf file.")> _
    Public Property PdfOutputFileName As String
        Get
            Return m_sPDFOutputFilename
        End Get
        Set(ByVal value As String)
            ' Trimmed. PrintPDF joins it to PdfOutputPath and requires it to be non-empty.
            m_sPDFOutputFilename = Trim(value)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the physical path where the pdf is created.")> _
    Public Property PdfOutputPath As String
        Get
            Return m_sPDFOutputPath
        End Get
        Set(ByVal value As String)
            ' A trailing backslash is always added, so even an empty value is stored as a single
            ' backslash.
            m_sPDFOutputPath = Trim(value)
            If m_sPDFOutputPath.EndsWith("\") = False Then
                m_sPDFOutputPath = m_sPDFOutputPath & "\"
            End If
        End Set
    End Property


    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the paper size of pdf document.")> _
    Public Property PdfPaperSize As enPDFPaperSize
        Get
            Try
                ' Prefers the page's globalPDFPaperSize. Before LOADED, readParameter gives "",
                ' CInt throws, and the stored field is returned.
                Return CInt(readParameter("globalPDFPaperSize"))
            Catch ex As Exception
                Return m_sPDFPaperSize
            End Try
        End Get
        Set(ByVal Value As enPDFPaperSize)
            ' Stores the field only. On a loaded page the getter keeps returning the page value
            ' until the next LOADED copies this field over.
            m_sPDFPaperSize = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the orientation of pdf document.")> _
    Public Property PdfOrientation As enPDFOrientation
        Get
            Try
                ' Same page-first read as PdfPaperSize, with the field used when the conversion
                ' fails.
                Return CInt(readParameter("globalPDFOrientation"))
            Catch ex As Exception
                Return m_sPDFOrientation
            End Try
        End Get
        Set(ByVal Value As enPDFOrientation)
            m_sPDFOrientation = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the resolution of pdf document.")> _
    Public Property PdfResolution As enPDFResolution
        Get
            Try
                ' Page-first read as well. The setter, too, only changes the field, which reaches
                ' the page at the next LOADED.
                Return CInt(readParameter("globalPDFResolution"))
            Catch ex As Exception
                Return m_sPDFResolution
            End Try
        End Get
        Set(ByVal Value As enPDFResolution)
            m_sPDFResolution = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the title of pdf document.")> _
    Public Property PdfTitle As String
        Get
            ' readParameter catches its own errors and returns "". An empty page value, e.g.
            ' before LOADED, gives the stored field.
            Try
                Dim sValue As String = readParameter("globalPDFTitle")
                If sValue <> "" Then Return sValue
                Return m_sPDFTitle
            Catch ex As Exception
                Return m_sPDFTitle
            End Try
        End Get
        Set(ByVal value As String)
            m_sPDFTitle = Trim(value)
            ' Unlike the paper settings, a loaded page is updated at once, so getter and field
            ' stay in step.
            If m_isLoaded Then
                ExecuteScript("try{globalPDFTitle = '" & ScriptString(m_sPDFTitle) & "';} catch(Error) {}")
            End If
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the author of pdf document.")> _
    Public Property PdfAuthor As String
        Get
            Try
                Dim sValue As String = readParameter("globalPDFAuthor")
                If sValue <> "" Then Return sValue
                Return m_sPDFAuthor
            Catch ex As Exception
                Return m_sPDFAuthor
            End Try
        End Get
        Set(ByVal value As String)
            m_sPDFAuthor = Trim(value)
            ' Same immediate page update as PdfTitle, keeping globalPDFAuthor in step.
            If m_isLoaded Then
                ExecuteScript("try{globalPDFAuthor = '" & ScriptString(m_sPDFAuthor) & "';} catch(Error) {}")
            End If
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the subject of pdf document.")> _
    Public Property PdfSubject As String
        Get
            Try
                Dim sValue As String = readParameter("globalPDFSubject")
                If sValue <> "" Then Return sValue
                Return m_sPDFSubject
            Catch ex As Exception
                Return m_sPDFSubject
            End Try
        End Get
        Set(ByVal value As String)
            m_sPDFSubject = Trim(value)
            If m_isLoaded Then
                ExecuteScript("try{globalPDFSubject = '" & ScriptString(m_sPDFSubject) & "';} catch(Error) {}")
            End If
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the creator of pdf document.")> _
    Public Property PdfCreator As String
        Get
            Try
                Dim sValue As String = readParameter("globalPDFCreator")
                If sValue <> "" Then Return sValue
                Return m_sPDFCreator
            Catch ex As Exception
                Return m_sPDFCreator
            End Try
        End Get
        Set(ByVal value As String)
            m_sPDFCreator = Trim(value)
            If m_isLoaded Then
                ExecuteScript("try{globalPDFCreator = '" & ScriptString(m_sPDFCreator) & "';} catch(Error) {}")
            End If
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the key words of pdf document.")> _
    Public Property PdfKeyWords As String
        Get
            Try
                Dim sValue As String = readParameter("globalPDFKeyWords")
                If sValue <> "" Then Return sValue
                Return m_sPDFKeyWords
            Catch ex As Exception
                Return m_sPDFKeyWords
            End Try
        End Get
        Set(ByVal value As String)
            m_sPDFKeyWords = Trim(value)
            If m_isLoaded Then
                ExecuteScript("try{globalPDFKeyWords = '" & ScriptString(m_sPDFKeyWords) & "';} catch(Error) {}")
            End If
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the header of pdf document.")> _
    Public Property PdfHeader As String
        Get
            Try
                ' Returns the page value as read. Since readParameter returns "" rather than
                ' throwing, the field is used only if the call itself throws.
                Return readParameter("globalPDFHeader")
            Catch ex As Exception
                Return m_sPDFHeader
            End Try
        End Get
        Set(ByVal value As String)
            ' Stored only; it reaches the page at the next LOADED, and only when not empty.
            m_sPDFHeader = Trim(value)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines the footer of pdf document.")> _
    Public Property PdfFooter As String
        Get
            Try
                Return readParameter("globalPDFFooter")
            Catch ex As Exception
                Return m_sPDFFooter
            End Try
        End Get
        Set(ByVal value As String)
            m_sPDFFooter = Trim(value)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(1)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines unit of all measures.")> _
    Public Property PdfUnit As enPDFUnit
        Get
            Try
                ' The page holds 1, 2 or 3. An empty read fails CInt, and the field is returned.
                Return CInt(readParameter("globalPDFUnit"))
            Catch ex As Exception
                Return m_enPDFUnit
            End Try
        End Get
        Set(ByVal Value As enPDFUnit)
            m_enPDFUnit = Value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines left margin of pdf document.")> _
    Public Property PdfMarginLeft As Single
        Get
            Try
                ' readParameter's string is converted to Single on return. The "" returned before
                ' LOADED fails that conversion, so the field is returned instead.
                Return readParameter("globalPDFMarginLeft")
            Catch ex As Exception
                Return m_siPDFMarginLeft
            End Try
        End Get
        Set(ByVal Value As Single)
            m_siPDFMarginLeft = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines top margin of pdf document.")> _
    Public Property PdfMarginTop As Single
        Get
            Try
                Return readParameter("globalPDFMarginTop")
            Catch ex As Exception
                Return m_siPDFMarginTop
            End Try
        End Get
        Set(ByVal value As Single)
            m_siPDFMarginTop = Trim(value)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines right margin of pdf document.")> _
    Public Property PdfMarginRight As Single
        Get
            Try
                Return readParameter("globalPDFMarginRight")
            Catch ex As Exception
                Return m_siPDFMarginRight
            End Try
        End Get
        Set(ByVal Value As Single)
            m_siPDFMarginRight = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines bottom margin of pdf document.")> _
    Public Property PdfMarginBottom As Single
        Get
            Try
                Return readParameter("globalPDFMarginBottom")
            Catch ex As Exception
                Return m_siPDFMarginBottom
            End Try
        End Get
        Set(ByVal Value As Single)
            m_siPDFMarginBottom = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines header height of pdf document.")> _
    Public Property PdfHeaderHeight As Single
        Get
            Try
                Return readParameter("globalPDFHeaderHeight")
            Catch ex As Exception
                Return m_siPDFHeaderHeight
            End Try
        End Get
        Set(ByVal Value As Single)
            m_siPDFHeaderHeight = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines footer height of pdf document.")> _
    Public Property PdfFooterHeight As Single
        Get
            Try
                Return readParameter("globalPDFFooterHeight")
            Catch ex As Exception
                Return m_siPDFfooterHeight
            End Try
        End Get
        Set(ByVal Value As Single)
            m_siPDFfooterHeight = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Converts html forms to eForms.")> _
    Public Property PdfConvertForm As Boolean
        Get
            Try
                ' The page holds 1 or 0, which converts to True or False. An empty read fails the
                ' conversion and gives the field.
                Return readParameter("globalPDFConvertForms")
            Catch ex As Exception
                Return m_bPDFConvertForm
            End Try
        End Get
        Set(ByVal value As Boolean)
            m_bPDFConvertForm = value
        End Set
    End Property

    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Converts html links to pdf links.")> _
    Public Property PdfConvertLink As Boolean
        Get
            Try
                Return readParameter("globalPDFConvertLinks")
            Catch ex As Exception
                Return m_bPDFConvertLink
            End Try
        End Get
        Set(ByVal Value As Boolean)
            m_bPDFConvertLink = Value
        End Set
    End Property


    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines password of document owner.")> _
    Public Property PdfOwnerPassword As String
        Get
            Try
                ' Returns the page value as read, like PdfHeader. The field reaches the page only
                ' at LOADED and only when not empty.
                Return readParameter("globalPDFOwnerPassword")
            Catch ex As Exception
                Return m_sPDFOwnerpassword
            End Try
        End Get
        Set(ByVal value As String)
            m_sPDFOwnerpassword = value
        End Set
    End Property


    <System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DefaultValue("")> _
    <System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("Defines password of document user.")> _
    Public Property PdfUserPassword As String
        Get
            Try
                Return readParameter("globalPDFUserPassword")
            Catch ex As Exception
                Return m_sPDFUserpassword
            End Try
        End Get
        Set(ByVal value As String)
            m_sPDFUserpassword = Trim(value)
        End Set
    End Property


    Private Sub Browser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles Browser.DocumentCompleted
        Try
            ' Logs the completed URL in debug mode. Readiness is signalled by the page's LOADED
            ' call, not by this event.
            log("Init13: Document Complete: " & e.Url.AbsolutePath)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TimerInit_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerInit.Tick
        ' Single-shot start: if the page has not reported LOADED by the first tick, Initialize
        ' forces a fresh navigation. The timer is then switched off either way.
        If Not ReadyState Then
            Initialize()
        End If
        TimerInit.Enabled = False
    End Sub

    Private Sub pinEditWinFormControl_ParentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.ParentChanged
        Try
            log("Set ParentForm")
            Dim parent As System.Windows.Forms.Control
            ' Hooks the parent form's Load through the WithEvents field so InitEditor runs when
            ' the form loads. If the control is not on a form yet, the topmost ancestor is watched
            ' instead, and its ParentChanged picks up the form once the tree is attached.
            If Not Me.ParentForm Is Nothing Then
                ControlParentForm = Me.ParentForm
            Else
                parent = Me.Parent
                ' When Me.Parent is Nothing, reading parent.Parent throws, and the error is only
                ' logged.
                Do While Not parent.Parent Is Nothing
                    parent = parent.Parent
                Loop
                ControlContainer = parent
            End If
            If ControlParentForm Is Nothing And ControlContainer Is Nothing AndAlso DebugMode Then MsgBox("pinEdit loading problem: Please call pinEdit 'Initialize' method at the end of form load !")
        Catch ex As Exception
            log("Error in ParentChanged: " & ex.Message)
        End Try

    End Sub

    Private Sub ControlParentForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlParentForm.Load
        log("ParentForm_load")
        InitEditor()
    End Sub

    Private Sub ControlContainer_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlContainer.ParentChanged
        log("Container ParentChanged")
        ' Once the container reaches a form, its Load becomes hooked through ControlParentForm, as
        ' in the ParentChanged handler.
        If Not Me.ParentForm Is Nothing Then
            ControlParentForm = Me.ParentForm
        End If
    End Sub

    Private Sub pinEditWinFormControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' InitEditor runs on every paint. After a successful navigation the found flag makes this
        ' a quick return; while the page file is missing, each paint looks for it again.
        log("Paint")
        InitEditor()
    End Sub

End Class
